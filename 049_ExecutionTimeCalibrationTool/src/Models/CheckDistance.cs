/*
 * Holds a check-distance setting and converts it to and from a CHECK_DISTANCE command. Reading
 * fills only the distance and the find-hole percent. Writing sends either the distance expression
 * alone or both numbers, depending on UseExpression.
 */
#region

using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    public class CheckDistance : Element
    {
        #region Attribute

        public double Distance { get; set; }
        public double FindHolePrecent { get; set; }
        public string DistanceExpression { get; set; }
        public bool UseExpression { get; set; }

        #endregion

        #region Overrides of Element

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> {OBTYPE.CHECK_DISTANCE};

        #endregion

        #region Implementation of IPCDCommandConvertable

        public CheckDistance()
        {
        }

        public CheckDistance(Command cmd)
        {
            // The result is ignored, so a command of another type leaves all properties at their
            // defaults.
            fromPcdmisCommand(cmd);
        }

        public CheckDistance(CheckDistance check)
        {
            // Only these four properties are copied; ID and UID from the base stay unset.
            Distance = check.Distance;
            FindHolePrecent = check.FindHolePrecent;
            DistanceExpression = check.DistanceExpression;
            UseExpression = check.UseExpression;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.CHECK_DISTANCE) return false;
            double distance;
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DISTANCE), out distance)) Distance = distance;
            FindHolePrecent = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.FIND_HOLE_PERCENT));
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.CHECK_DISTANCE) return false;
            // When an expression is used, the find-hole percent is not written.
            if (UseExpression)
                cmd.SetExpression(DistanceExpression, ENUM_FIELD_TYPES.DISTANCE);
            else
            {
                cmd.PutText(Distance.ToString(), ENUM_FIELD_TYPES.DISTANCE);
                cmd.PutText(FindHolePrecent.ToString(), ENUM_FIELD_TYPES.FIND_HOLE_PERCENT);
            }

            return true;
        }

        #endregion

        #region Implementation of IPCDCommandCreatable

        public override Command CreateCommand(PartProgram partProgram)
        {
            var commandAdd = partProgram.Commands.Add(OBTYPE.CHECK_DISTANCE, true);
            toPcdmisCommand(ref commandAdd);
            return commandAdd;
        }

        #endregion

        #region Implementation of ICloneable

        public override object Clone()
        {
            return new CheckDistance(this);
        }

        #endregion

        #region Implementation of IComparable

        public override int CompareTo(object obj)
        {
            // Distance is compared first, then the find-hole percent.
            if (!(obj is CheckDistance)) return -1;

            // This returns an ordering sign rather than just 0 or -1. The expression fields are
            // not compared.
            var other = (CheckDistance) obj;
            var result = Distance.CompareTo(other.Distance);
            if (result != 0) return result;
            return FindHolePrecent.CompareTo(other.FindHolePrecent);
        }

        #endregion
    }
}
