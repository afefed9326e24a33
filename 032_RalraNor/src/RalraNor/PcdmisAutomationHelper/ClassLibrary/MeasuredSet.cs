/*
 * Maps a measured-set command to and from an object that adds a set of hits to the shared
 * measured-feature data. Reading and writing run the base class first and then the hits, and
 * CreateCommand appends a set command and its end marker to a part program.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredSet : MeasuredFeature
    {
        private BasicHits hits;

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.MEASURED_SET };

        public BasicHits Hits { get => hits; set => hits = value; }

        public MeasuredSet() : base()
        {
            this.hits = new BasicHits();
        }

        public MeasuredSet(Command cmd) : base()
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        public MeasuredSet(MeasuredSet input) : base(input)
        {
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        /// <summary>
        /// Type checking is left entirely to the base read. Exceptions are not caught here and
        /// reach the caller.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (base.fromPcdmisCommand(cmd) == true)
            {
                this.Hits.fromPcdmisCommand(cmd);
            }
            else
                return false;

            return true;    
        }

        /// <summary>
        /// Returns false only when the base write fails. The hits are written only after it
        /// succeeds.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (base.toPcdmisCommand(ref cmd) == true)
            {
                this.Hits.toPcdmisCommand(ref cmd);
            }
            else
                return false;

            return true;
        }

        /// <summary>
        /// The end marker is added only when the fill succeeded. The command is returned
        /// regardless.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdMS = partProgram.Commands.Add(OBTYPE.MEASURED_SET, true);
            if (cmdMS != null)
            {
                if (this.toPcdmisCommand(ref cmdMS))
                    partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            }

            return cmdMS;
        }

        /// <summary>
        /// Returns only 0 or -1, so this is an equality test on type, base data and hits.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredSet))
                return (-1);

            MeasuredSet ms = obj as MeasuredSet;

            if ((base.CompareTo(obj as MeasuredFeature) != 0) ||
                this.Hits.CompareTo(ms.Hits) != 0)
                return -1;

            return 0;
        }

        public override object Clone()
        {
            return new MeasuredSet(this);
        }
    }
}
