/*
 * Converts one scan speed to and from the F_SCANSPEED text field of a PC-DMIS SCAN_SPEED command.
 * Reading uses TryParse, so unparsable text becomes 0, and writing formats the double as
 * current-culture text. Both methods return false and do nothing for any other command type.
 * CreateCommand appends and fills a SCAN_SPEED command, Clone uses the copy constructor, and
 * CompareTo tests equality within 1e-5.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    public class ScanSpeed : MeasurementSpeed
    {
        #region Properties

        /// <summary>
        /// A field so TryParse can write it through out.
        /// </summary>
        private double speed;
        public double Speed // in/s
        {
            get { return this.speed; }
            set { this.speed = value; }
        }

        #endregion

        #region Construction

        public ScanSpeed()
        {
            this.speed = 0;
        }

        public ScanSpeed(Command cmd)
        {
            // The result is ignored, so a command of another type leaves speed at 0.
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// This is a copy construction for the clone function.
        /// </summary>
        /// <param name="input"></param>
        public ScanSpeed(ScanSpeed input) : base(input)
        {
            this.speed = input.Speed;
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.SCAN_SPEED };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.SCAN_SPEED, true);
            // The command is returned even when toPcdmisCommand returns false.
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.SCAN_SPEED)
            {
                return false;
            }
            // For example, "1.2" gives 1.2 and an empty field gives 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_SCANSPEED, 0), out this.speed);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.SCAN_SPEED)
            {
                return false;
            }

            cmd.PutText(this.speed.ToString(), ENUM_FIELD_TYPES.F_SCANSPEED, 0);

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new ScanSpeed(this);
        }

        public override int CompareTo(object obj)
        {
            if(!(obj is ScanSpeed))
            {
                return -1;
            }

            ScanSpeed that = obj as ScanSpeed;

            // Returns 0 inside the 1e-5 tolerance and -1 otherwise, also -1 for other types. For
            // example, 3.0 and 3.000004 give 0.
            if(Math.Abs(this.speed - that.Speed) < 1e-5)
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}
