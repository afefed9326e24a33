// ParameterChange and the measurement speeds and distances of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using PcDmisDispatcher.Features;
using System;
using System.Collections.Generic;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.Parameter
{
    using PCDLRN;
    using System.Xml.Serialization;

    /// <summary>
    /// Abstract root of the parameter classes below, deriving from Element. It holds no state, so
    /// each subclass keeps its own fields and overrides SupportedCommandTypes, CreateCommand,
    /// FromPcdmisCommand, ToPcdmisCommand, Clone and CompareTo.
    /// </summary>
    public abstract class ParameterChange : Element
    {
        #region Construction

        public ParameterChange() : base()
        {
        }

        /// <summary>
        /// The command is ignored here. Subclasses that read values from a command call
        /// FromPcdmisCommand in their own constructors, as PrehitDistance, TouchSpeed, MoveSpeed
        /// and CheckDistance do.
        /// </summary>
        public ParameterChange(Command cmd)
        {
        }

        /// <summary>
        /// Copies nothing, so every copy constructor that chains to it must copy its own fields
        /// itself.
        /// </summary>
        public ParameterChange(ParameterChange input)
        {
        }

        #endregion
    }
}

namespace PcDmisDispatcher.Parameter
{
    using System.Xml.Serialization;
    using PCDLRN;

    /// <summary>
    /// Groups the speed parameters and adds no state. Its Command and copy constructors discard
    /// their argument and fall through to ParameterChange's parameterless constructor.
    /// </summary>
    public abstract class MeasurementSpeed : ParameterChange
    {
        #region Construction

        public MeasurementSpeed() : base()
        {
        }

        public MeasurementSpeed(Command cmd)
        {
        }

        public MeasurementSpeed(MeasurementSpeed input)
        {
        }

        #endregion
    }
}

namespace PcDmisDispatcher.Parameter
{
    using PCDLRN;
    using System.Xml.Serialization;

    /// <summary>
    /// Groups the distance parameters the same way: it has no state of its own, and each
    /// constructor ends in ParameterChange's parameterless one.
    /// </summary>
    public abstract class MeasurementDistance : ParameterChange
    {
        #region Construction

        public MeasurementDistance() : base()
        {
        }

        public MeasurementDistance(Command cmd)
        {
        }

        public MeasurementDistance(MeasurementDistance input)
        {
        }

        #endregion
    }
}

namespace PcDmisDispatcher.Parameter
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    /// <summary>
    /// Binds one distance to the DISTANCE text field of a PREHIT_DISTANCE command. Reads and writes
    /// reject other command types with false; values are written as current-culture text and read
    /// back with TryParse.
    /// </summary>
    public class PrehitDistance : MeasurementDistance
    {
        #region Properties

        /// <summary>
        /// A plain field so TryParse can write it through out, which a property cannot take.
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
            // The false result for another command type is ignored, which leaves distance at 0.
            this.FromPcdmisCommand(cmd);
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
            // A false from ToPcdmisCommand is not checked; the added command is returned
            // regardless.
            this.ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.PREHIT_DISTANCE)
            {
                return false;
            }

            // Empty or unparsable text makes TryParse store 0 in the field.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DISTANCE, 0), out this.distance);

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.PREHIT_DISTANCE)
            {
                return false;
            }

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

            // Equality uses a 1e-5 tolerance: 2.0 and 2.000009 give 0, while 2.0 and 2.00002 give
            // -1. Objects of other types also give -1.
            if ((Math.Abs(this.distance - that.Distance) < 1e-5))
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}

namespace PcDmisDispatcher.Parameter
{
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

    /// <summary>
    /// Binds one speed to the F_TOUCHSPEED text field of a TOUCH_SPEED command, with the same read,
    /// write, clone and tolerance rules as PrehitDistance.
    /// </summary>
    public class TouchSpeed : MeasurementSpeed
    {
        #region Properties

        /// <summary>
        /// Kept as a field so TryParse can write it directly through out.
        /// </summary>
        private double speed;
        public double Speed // in/s
        {
            get { return this.speed; }
            set { this.speed = value; }
        }

        #endregion

        #region Construction

        public TouchSpeed()
        {
            this.speed = 0;
        }

        public TouchSpeed(Command cmd)
        {
            // On a command of another type nothing is read, and speed stays 0.
            this.FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// This is a copy construction for the clone function.
        /// </summary>
        /// <param name="input"></param>
        public TouchSpeed(TouchSpeed input) : base(input)
        {
            this.speed = input.Speed;
        }

        #endregion

        #region PC-DMIS CAD Functions

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.TOUCH_SPEED };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.TOUCH_SPEED, true);
            // The new command is returned even when ToPcdmisCommand reports false.
            this.ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.TOUCH_SPEED)
            {
                return false;
            }
            // For example, "0.75" gives 0.75, and text that does not parse gives 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOUCHSPEED, 0), out this.speed);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.TOUCH_SPEED)
            {
                return false;
            }

            // ToString with no format uses the current culture, the same culture TryParse reads
            // with.
            cmd.PutText(this.speed.ToString(), ENUM_FIELD_TYPES.F_TOUCHSPEED, 0);

            return true;
        }

        #endregion

        #region Operators

        public override object Clone()
        {
            return new TouchSpeed(this);
        }

        public override int CompareTo(object obj)
        {
            if(!(obj is TouchSpeed))
            {
                return -1;
            }

            TouchSpeed that = obj as TouchSpeed;

            // An absolute difference under 1e-5 counts as equal and yields 0; anything else yields
            // -1, so this never orders values.
            if(Math.Abs(this.speed - that.Speed) < 1e-5)
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}

namespace PcDmisDispatcher.Parameter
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

        /// <summary>
        /// Backing field that the command methods fill from, and write to, the F_MOVESPEED text
        /// field of a MOVE_SPEED command; it is a field so TryParse can use it as out.
        /// </summary>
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
            // The result is discarded, so a command that is not MOVE_SPEED leaves speed at 0.
            this.FromPcdmisCommand(cmd);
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
            // The added command is returned whether or not the write succeeded.
            this.ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.MOVE_SPEED)
            {
                return false;
            }
            // This parses straight into the backing field, and a failed parse stores 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_MOVESPEED, 0), out this.speed);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.MOVE_SPEED)
            {
                return false;
            }

            // This writes current-culture text, matching the culture used by the parse above.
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

            // With the 1e-5 tolerance, 1.5 against 1.500004 gives 0, and 1.5 against 1.5001 gives
            // -1.
            if (Math.Abs(this.speed - that.Speed) < 1e-5)
            {
                return 0;
            }

            return -1;
        }

        #endregion
    }
}

namespace PcDmisDispatcher.Parameter
{
    /// <summary>
    /// Holds two values of a CHECK_DISTANCE command, taken from the DISTANCE and FIND_HOLE_PERCENT
    /// text fields, and converts them in both directions like the single-value classes above.
    /// </summary>
    public class CheckDistance : MeasurementDistance
    {
        /// <summary>
        /// Plain fields rather than auto-properties, so both can be passed to TryParse as out
        /// arguments.
        /// </summary>
        double distance; //DISTANCE
        public double Distance
        {
            get { return distance; }
            set { distance = value; }
        }

        double findHolePercent; //FIND_HOLE_PERCENT
        public double FindHolePercent
        {
            get { return findHolePercent; }
            set { findHolePercent = value; }
        }

        //constructors
        public CheckDistance() : base()
        {
            // Both values start at 0, the same value a failed parse produces.
            distance = 0;
            findHolePercent = 0;
        }

        public CheckDistance(PCDLRN.Command cmd)
        {
            // There is no explicit base call, so MeasurementDistance's parameterless constructor
            // runs first. A command of another type leaves both fields at 0.
            FromPcdmisCommand(cmd);
        }

        public CheckDistance(CheckDistance input) : base(input)
        {
            distance = input.Distance;
            findHolePercent = input.FindHolePercent;
        }

        //interface implementation
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.CHECK_DISTANCE };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CHECK_DISTANCE, true);
            // The new command is returned even if ToPcdmisCommand reports false.
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CHECK_DISTANCE) return false;
            // Each field is parsed on its own, so a bad DISTANCE text becomes 0 without stopping
            // FIND_HOLE_PERCENT from being read.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 0), out distance);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FIND_HOLE_PERCENT, 0), out findHolePercent);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CHECK_DISTANCE) return false;
            // Both fields are written as current-culture text, in the same order they are read.
            cmd.PutText(distance.ToString(), PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 0);
            cmd.PutText(findHolePercent.ToString(), PCDLRN.ENUM_FIELD_TYPES.FIND_HOLE_PERCENT, 0);
            return true;
        }

        public override object Clone()
        {
            // The copy constructor copies both values, so the clone matches this object under
            // CompareTo.
            return new CheckDistance(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is CheckDistance)) return -1;
            CheckDistance input = obj as CheckDistance;
            // Both values must match within 0.00001, and the first mismatch returns -1. For
            // example, distances 1.0 and 1.000005 pass, then percents 50 and 50.1 fail, giving -1.
            if (!(System.Math.Abs(distance - input.Distance) < 0.00001)) return -1;
            if (!(System.Math.Abs(findHolePercent - input.FindHolePercent) < 0.00001)) return -1;
            return 0;
        }
    }
}
