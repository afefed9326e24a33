/*
 * Mirrors a PCDLRN CHECK_DISTANCE command as an object holding a distance and a find-hole
 * percentage. fromPcdmisCommand fills both fields from the command's text fields. CreateCommand
 * appends a new CHECK_DISTANCE command to a part program and writes the fields into it through
 * toPcdmisCommand. Clone copies through the copy constructor, and CompareTo tests two instances
 * for equality within a small tolerance.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CheckDistance : MeasurementDistance
    {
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
            distance = 0;
            findHolePercent = 0;
        }

        public CheckDistance(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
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
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Returns false without touching the fields when the command is of another type. Text that
        /// does not parse as a double sets that field to 0, and the method still returns true.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CHECK_DISTANCE) return false;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 0), out distance);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FIND_HOLE_PERCENT, 0), out findHolePercent);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CHECK_DISTANCE) return false;
            cmd.PutText(distance.ToString(), PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 0);
            cmd.PutText(findHolePercent.ToString(), PCDLRN.ENUM_FIELD_TYPES.FIND_HOLE_PERCENT, 0);
            return true;
        }

        public override object Clone()
        {
            return new CheckDistance(this);
        }

        /// <summary>
        /// Acts as an equality test rather than an ordering: it gives 0 only when obj is a
        /// CheckDistance whose two values each differ by less than 0.00001, and -1 otherwise,
        /// including for null. For example 5.000004 against 5.0 gives 0, while 5.00002 gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is CheckDistance)) return -1;
            CheckDistance input = obj as CheckDistance;
            if (!(System.Math.Abs(distance - input.Distance) < 0.00001)) return -1;
            if (!(System.Math.Abs(findHolePercent - input.FindHolePercent) < 0.00001)) return -1;
            return 0;
        }
    }
}
