/*
 * Carries one prehit distance for the PC-DMIS PREHIT_DISTANCE command, read from and written to
 * its DISTANCE text field. Both conversion methods return false and do nothing when the command is
 * of another type. CreateCommand appends a PREHIT_DISTANCE command and fills it, Clone goes
 * through the copy constructor, and CompareTo treats values within 1e-5 as equal.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    public class PrehitDistance : MeasurementDistance
    {
        #region Properties

        /// <summary>
        /// A field rather than an auto-property, so it can be passed as the out argument of
        /// TryParse.
        /// </summary>
        private double distance;
        public double Distance // inches
        { 
            get { return this.distance; }
            set { this.distance = value; }
        }

        #endregion

        #region Construction

        public PrehitDistance()
        {
            this.distance = 0;
        }

        public PrehitDistance(Command cmd)
        {
            // The result is dropped, so for another command type distance keeps its default of 0.
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// This is a copy construction for the clone function.
        /// </summary>
        /// <param name="input"></param>
        public PrehitDistance(PrehitDistance input) : base(input)
        {
            this.distance = input.Distance;
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.PREHIT_DISTANCE };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.PREHIT_DISTANCE, true);
            // The new command is returned whether or not toPcdmisCommand reports success.
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.PREHIT_DISTANCE)
            {
                return false;
            }

            // Empty or unparsable text makes TryParse store 0 in the field.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DISTANCE, 0), out this.distance);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.PREHIT_DISTANCE)
            {
                return false;
            }

            // The value is written as current-culture text, the same culture TryParse reads with.
            cmd.PutText(this.distance.ToString(), ENUM_FIELD_TYPES.DISTANCE, 0);

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new PrehitDistance(this);
        }

        public override int CompareTo(object obj)
        {
            if(!(obj is PrehitDistance))
            {
                return -1;
            }

            PrehitDistance that = obj as PrehitDistance;

            // For example, 2.0 and 2.000009 give 0, while 2.0 and 2.00002 give -1. Any other type
            // also gives -1.
            if ((Math.Abs(this.distance - that.Distance) < 1e-5))
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}
