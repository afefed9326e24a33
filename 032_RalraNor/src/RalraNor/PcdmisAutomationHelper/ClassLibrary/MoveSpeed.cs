/*
 * Converts one speed value to and from the F_MOVESPEED text field of a PC-DMIS MOVE_SPEED command.
 * Reading parses the field with TryParse, so bad text yields 0, and writing formats the double
 * with ToString. Both directions return false without touching anything when the command has
 * another type. CreateCommand appends and fills a new command, Clone uses the copy constructor,
 * and CompareTo is an equality test with a 1e-5 tolerance.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;

    // PC-DMIS provides data about this element type in inches and/or seconds.

    /// <summary>
    /// Speed of the linear movement of the axes.
    /// </summary>
    public class MoveSpeed : MeasurementSpeed
    {
        #region Properties

        private double speed;

        /// <summary>
        /// Speed of the linear movement. (in/s)
        /// </summary>
        public double Speed { get => speed; set => this.speed = value; }

        #endregion

        #region Constructors

        public MoveSpeed(): base()
        {
            this.speed = 0.0;
        }

        public MoveSpeed(Command cmd)
        {
            // The result is ignored, so a command that is not MOVE_SPEED leaves speed at 0.
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="input"></param>
        public MoveSpeed(MoveSpeed input) : base(input)
        {
            this.speed = input.Speed;
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.MOVE_SPEED };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.MOVE_SPEED, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.MOVE_SPEED)
            {
                return false;
            }
            // For example, the text "2.5" gives 2.5 and the text "abc" gives 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_MOVESPEED, 0), out this.speed);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.MOVE_SPEED)
            {
                return false;
            }

            // ToString and the TryParse above both use the current culture, so a write followed by
            // a read round-trips within one culture.
            cmd.PutText(this.speed.ToString(), ENUM_FIELD_TYPES.F_MOVESPEED, 0);

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new MoveSpeed(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is MoveSpeed))
            {
                return -1;
            }

            MoveSpeed that = obj as MoveSpeed;

            // Returns 0 when the absolute difference is below 1e-5 and -1 otherwise. Other types
            // also give -1, so the method only tells equal from not equal.
            if (Math.Abs(this.speed - that.Speed) < 1e-5)
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}
