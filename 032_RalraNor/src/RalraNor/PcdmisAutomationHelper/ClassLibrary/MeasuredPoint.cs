/*
 * Maps a measured-point command to and from an object that adds only a set of hits to the shared
 * measured-feature data. Reading checks the type, lets the base class read, then reads the hits.
 * Writing runs the base class and then the hits. CreateCommand appends a point command to a part
 * program and closes it with an end marker.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredPoint : MeasuredFeature
    {
        private BasicHits hits;

        public BasicHits Hits { get => hits; set => hits = value; }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.MEASURED_POINT };


        public MeasuredPoint() : base()
        {
            this.hits = new BasicHits();
        }

        public MeasuredPoint(Command cmd) : base()
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        public MeasuredPoint(MeasuredPoint input) : base(input)
        {
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        /// <summary>
        /// There is no try/catch here, so exceptions from the base read or the hits reach the
        /// caller instead of becoming false.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.MEASURED_POINT)
                return false;
            else
            {
                if (base.fromPcdmisCommand(cmd) == true)
                {
                    this.Hits.fromPcdmisCommand(cmd);
                    return true;
                }
                else
                    return false;
            }    
        }

        /// <summary>
        /// Writing also lets exceptions through. False comes only from a failed base write.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if(base.toPcdmisCommand(ref cmd) == true)
            {
                this.Hits.toPcdmisCommand(ref cmd);
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// The end marker is added only after a successful fill. The command is returned either
        /// way.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdMP = partProgram.Commands.Add(OBTYPE.MEASURED_POINT, true);
            if (cmdMP != null)
            {
                if (this.toPcdmisCommand(ref cmdMP))
                    partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            }       

            return cmdMP;
        }

        /// <summary>
        /// Returns only 0 or -1. Equality means the same type, equal base data and equal hits.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredPoint))
                return (-1);

            MeasuredPoint mp = obj as MeasuredPoint;

            if((base.CompareTo(obj) != 0) || 
                this.Hits.CompareTo(mp.Hits) != 0)
                return -1;
        
            return 0;
        }

        public override object Clone()
        {
            return new MeasuredPoint(this);
        }
    }
}
