/*
 * Maps a three-axis maximum acceleration onto a PC-DMIS OPTIONMOTION command and back.
 * CreateCommand appends a new OPTIONMOTION command to a part program and fills its X, Y and Z
 * max-acceleration fields through toPcdmisCommand. The Command constructor goes the other way
 * through fromPcdmisCommand. The copy constructor backs Clone by cloning the Point, and CompareTo
 * acts as an equality test on that Point.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;
    using PCDLRN;

    public class Acceleration : MeasurementSpeed
    {
        #region Properties

        /// <summary>
        /// Per-axis limits held as one Point, whose X, Y and Z go to the F_MAXACCELX, F_MAXACCELY
        /// and F_MAXACCELZ fields.
        /// </summary>
        private Point maxAccel;
        public Point MaxAccel // in/s^2
        {
            get { return this.maxAccel; }
            set { this.maxAccel = value; }
        }

        #endregion

        #region Construction

        public Acceleration()
        {
            this.maxAccel = new Point(0, 0, 0);
        }

        public Acceleration(Command cmd)
        {
            // The boolean result is dropped: for a command that is not OPTIONMOTION nothing is
            // read, and maxAccel is not assigned by this constructor.
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// This is a copy construction for the clone function.
        /// </summary>
        /// <param name="input"></param>
        public Acceleration(Acceleration input) : base(input)
        {
            this.maxAccel = input.MaxAccel.Clone() as Point;
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.OPTIONMOTION };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.OPTIONMOTION, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.OPTIONMOTION)
            {
                return false;
            }

            double maxAccelX = 0, maxAccelY = 0, maxAccelZ = 0;

            // Each axis is parsed on its own, and TryParse writes 0 on failure. For example, the
            // texts "12.5", "" and "3" give the point (12.5, 0, 3).
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_MAXACCELX, 0), out maxAccelX);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_MAXACCELY, 0), out maxAccelY);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_MAXACCELZ, 0), out maxAccelZ);

            this.maxAccel = new Point(maxAccelX, maxAccelY, maxAccelZ);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.OPTIONMOTION)
            {
                return false;
            }

            // ToString here and TryParse above both use the current culture, so values written
            // this way read back unchanged in that same culture.
            cmd.PutText(this.maxAccel.X.ToString(), ENUM_FIELD_TYPES.F_MAXACCELX, 0);
            cmd.PutText(this.maxAccel.Y.ToString(), ENUM_FIELD_TYPES.F_MAXACCELY, 0);
            cmd.PutText(this.maxAccel.Z.ToString(), ENUM_FIELD_TYPES.F_MAXACCELZ, 0);

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new Acceleration(this);
        }

        public override int CompareTo(object obj)
        {
            if(!(obj is Acceleration))
            {
                return -1;
            }

            Acceleration that = obj as Acceleration;

            // Only a 0 from Point.CompareTo counts as equal. Any other result, and any argument
            // that is not an Acceleration, gives -1, so this never reports greater-than.
            if(this.maxAccel.CompareTo(that.MaxAccel) == 0)
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}
