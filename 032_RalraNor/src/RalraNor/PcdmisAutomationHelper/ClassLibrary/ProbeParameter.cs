using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// SetActiveTip class
    /// </summary>
    public class SetActiveTip : ProbeParameter
    {
        /// <summary>
        /// Direction of the tip. Both constructors start it at (0, 0, 1), and fromPcdmisCommand
        /// writes I, J and K into this existing object, so it must not be null when a command is
        /// read.
        /// </summary>
        public IVector TipVector { get; set; }

        public double Angle { get; set; }

        public string Name { get; set; }
        /// <summary>
        /// Builds a new one-element list on each get, so a caller that changes the returned list
        /// does not affect later calls.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get{return new List<OBTYPE>(){OBTYPE.SET_ACTIVE_TIP};}
        }

        public SetActiveTip()
        {
            TipVector = new Vector(0, 0, 1);
        }

        /// <summary>
        /// TipVector is created before fromPcdmisCommand because that method assigns into the
        /// vector's components rather than creating one. The read's return value is ignored, so a
        /// command of another type leaves the defaults.
        /// </summary>
        public SetActiveTip(Command cmd)
        {
            TipVector = new Vector(0, 0, 1);
            fromPcdmisCommand(cmd);
        }

        public override object Clone()
        {
            // TipVector gets the result of its own Clone instead of the original reference. Angle
            // is a value and Name an immutable string.
            return new SetActiveTip() { TipVector = ((TipVector as Vector).Clone() as Vector), Angle = Angle, Name = Name };
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // If Add returns null, that null is returned without being filled. The success flag of
            // toPcdmisCommand is ignored, so a command whose write failed partway is still
            // returned.
            Command retValue = partProgram.Commands.Add(OBTYPE.SET_ACTIVE_TIP, true);
            if (retValue != null)
                toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // A command of another type is rejected before any property changes.
            if (cmd.Type != OBTYPE.SET_ACTIVE_TIP)
                return false;

            try
            {
                Name = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
                TipVector.I = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_I, 0));
                TipVector.J = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_J, 0));
                TipVector.K = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_K, 0));
                Angle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_ANGLE, 0));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText(Name, ENUM_FIELD_TYPES.REF_ID, 0);
                cmd.PutText(TipVector.I.ToString(), ENUM_FIELD_TYPES.TIP_I, 0);
                cmd.PutText(TipVector.J.ToString(), ENUM_FIELD_TYPES.TIP_J, 0);
                cmd.PutText(TipVector.K.ToString(), ENUM_FIELD_TYPES.TIP_K, 0);
                cmd.PutText(Angle.ToString(), ENUM_FIELD_TYPES.THEO_ANGLE, 0);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override int CompareTo(object obj)
        {
            // Unlike RelativeMeas and TemperatureCompensation, an argument of another type throws
            // instead of giving -1.
            if (!(obj is SetActiveTip))
                throw new NotSupportedException();

            var activeTip = obj as SetActiveTip;

            // Angle differences up to 0.00001 count as equal: 90.000004 against 90.0 differs by
            // 0.000004, so it matches if the vector and Name also match. Name uses string.Compare,
            // which is case-sensitive and treats two nulls as equal.
            if ((TipVector as Vector).CompareTo(activeTip.TipVector) != 0 ||
                Math.Abs(Angle - activeTip.Angle) > 0.00001 ||
                string.Compare(Name, activeTip.Name) != 0)
                return -1;

            return 0;
        }
    }

    /// <summary>
    /// ProbeOptions class
    /// </summary>
    public class ProbeOptions : ProbeParameter
    {
        public double MaxForce { get; set; }

        public double LowForce { get; set; }

        public double UpperForce { get; set; }

        public double TriggerForce { get; set; }

        public double ProbeAccuracy { get; set; }

        public double PosAccuracy { get; set; }

        public double ReturnData { get; set; }

        public double ReturnSpeed { get; set; }

        public double ScanPointDensity { get; set; }

        public double ScanAcceleration { get; set; }

        public double ScanOffsetForce { get; set; }

        public string ProbingMode { get; set; }

        /// <summary>
        /// Kept in the command as the MANUAL_FINE_PROBING toggle. It is true only when the toggle
        /// reads 2 and is written as 2 for true, 1 for false.
        /// </summary>
        public bool IsMannualFineProbing { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get{return new List<OBTYPE>(){OBTYPE.OPTIONPROBE};}
        }

        public ProbeOptions()
        {

        }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored, so a wrong-type command leaves every number
        /// at 0 and ProbingMode null.
        /// </summary>
        public ProbeOptions(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override object Clone()
        {
            // Copies all thirteen properties. Each is a value or a string, so the clone holds no
            // reference to a mutable object of the original.
            var probeOptions = new ProbeOptions() { MaxForce = MaxForce, LowForce = LowForce, UpperForce = UpperForce,
            TriggerForce = TriggerForce, ProbeAccuracy = ProbeAccuracy, PosAccuracy = PosAccuracy, ReturnData = ReturnData,
            ReturnSpeed = ReturnSpeed, ScanPointDensity = ScanPointDensity, ScanAcceleration = ScanAcceleration,
            ScanOffsetForce = ScanOffsetForce, ProbingMode = ProbingMode, IsMannualFineProbing = IsMannualFineProbing };
            return probeOptions;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null from Add is returned as is, and a failed write is not reported to the caller.
            Command retValue = partProgram.Commands.Add(OBTYPE.OPTIONPROBE, true);
            if (retValue != null)
                toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.OPTIONPROBE)
                return false;

            try
            {
                MaxForce = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MAX_FORCE, 0));
                LowForce = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.LOW_FORCE, 0));
                UpperForce = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.UP_FORCE, 0));
                TriggerForce = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TRIGGER_FORCE, 0));
                ProbeAccuracy =  Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.PROBE_ACCURACY, 0));
                PosAccuracy = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.POSITIONAL_ACCURACY, 0));
                ReturnData = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.NUM_RETURN_DATA, 0));
                ReturnSpeed = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.RETURN_SPEED, 0));
                ScanPointDensity = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SCAN_DENSITY, 0));
                ScanAcceleration = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SCAN_ACCELERATION, 0));
                ScanOffsetForce = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SCAN_OFFSET_FORCE, 0));
                // ProbingMode is kept as the raw field text with no parsing.
                ProbingMode = cmd.GetText(ENUM_FIELD_TYPES.PROBING_MODE, 0);
                var val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MANUAL_FINE_PROBING, 0);
                // Any toggle value other than 2, including 0 or 1, reads as off.
                IsMannualFineProbing =  val == 2;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText(MaxForce.ToString(), ENUM_FIELD_TYPES.MAX_FORCE, 0);
                cmd.PutText(LowForce.ToString(), ENUM_FIELD_TYPES.LOW_FORCE, 0);
                cmd.PutText(UpperForce.ToString(), ENUM_FIELD_TYPES.UP_FORCE, 0);
                cmd.PutText(TriggerForce.ToString(), ENUM_FIELD_TYPES.TRIGGER_FORCE, 0);
                cmd.PutText(ProbeAccuracy.ToString(), ENUM_FIELD_TYPES.PROBE_ACCURACY, 0);
                cmd.PutText(PosAccuracy.ToString(), ENUM_FIELD_TYPES.POSITIONAL_ACCURACY, 0);
                cmd.PutText(ReturnData.ToString(), ENUM_FIELD_TYPES.NUM_RETURN_DATA, 0);
                cmd.PutText(ReturnSpeed.ToString(), ENUM_FIELD_TYPES.RETURN_SPEED, 0);
                cmd.PutText(ScanPointDensity.ToString(), ENUM_FIELD_TYPES.SCAN_DENSITY, 0);
                cmd.PutText(ScanAcceleration.ToString(), ENUM_FIELD_TYPES.SCAN_ACCELERATION, 0);
                cmd.PutText(ScanOffsetForce.ToString(), ENUM_FIELD_TYPES.SCAN_OFFSET_FORCE, 0);
                cmd.PutText(ProbingMode, ENUM_FIELD_TYPES.PROBING_MODE, 0);

                // Off is always written as 1. A command whose toggle read 0 therefore gets 1 when
                // the same object is written back.
                var val = IsMannualFineProbing ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.MANUAL_FINE_PROBING, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is ProbeOptions))
                throw new NotSupportedException();

            var probeOptions = obj as ProbeOptions;

            // PosAccuracy is part of this comparison, so two options that differ only there
            // compare as different (-1).
            if (Math.Abs(MaxForce - probeOptions.MaxForce) > 0.00001 ||
                Math.Abs(PosAccuracy - probeOptions.PosAccuracy) > 0.00001 ||
                Math.Abs(LowForce - probeOptions.LowForce) > 0.00001 ||
                Math.Abs(UpperForce - probeOptions.UpperForce) > 0.00001 ||
                Math.Abs(TriggerForce - probeOptions.TriggerForce) > 0.00001 ||
                Math.Abs(ProbeAccuracy - probeOptions.ProbeAccuracy) > 0.00001 ||
                Math.Abs(ReturnData - probeOptions.ReturnData) > 0.00001 ||
                Math.Abs(ReturnSpeed - probeOptions.ReturnSpeed) > 0.00001 ||
                Math.Abs(ScanPointDensity - probeOptions.ScanPointDensity) > 0.00001 ||
                Math.Abs(ScanAcceleration - probeOptions.ScanAcceleration) > 0.00001 ||
                Math.Abs(ScanOffsetForce - probeOptions.ScanOffsetForce) > 0.00001 ||
                string.Compare(ProbingMode, probeOptions.ProbingMode) != 0 ||
                IsMannualFineProbing != probeOptions.IsMannualFineProbing)
                return -1;

            // Reached only when every property matches, the eleven numbers each within 0.00001.
            // For example, MaxForce 2.0 against 2.00002 differs by 0.00002 and yields -1.
            return 0;
        }
    }


    /// <summary>
    /// PointAutoTrigger class.
    /// </summary>
    public class PointAutoTrigger : ProbeParameter
    {
        public bool IsAutoTriggerOn { get; set; }

        public bool IsAutoBeepingOn { get; set; }

        /// <summary>
        /// Tolerance zone, carried as text in the AUTOTOLZONE field and compared within 0.00001.
        /// </summary>
        public double TolZone { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get{return new List<OBTYPE>() { OBTYPE.AUTOTRIGGERCOMMAND };}
        }

        public PointAutoTrigger()
        {

        }

        public PointAutoTrigger(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override object Clone()
        {
            var trigger = new PointAutoTrigger
            { IsAutoTriggerOn = IsAutoTriggerOn, IsAutoBeepingOn = IsAutoBeepingOn, TolZone = TolZone };

            return trigger;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command retValue = partProgram.Commands.Add(OBTYPE.AUTOTRIGGERCOMMAND, true);
            if (retValue != null)
                toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.AUTOTRIGGERCOMMAND)
                return false;

            try
            {
                // TolZone is parsed before either toggle. If its text is not a number, false is
                // returned with both flags unchanged.
                TolZone = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.AUTOTOLZONE, 0));
                var val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AUTOTRIGGERONOFF, 0);
                IsAutoTriggerOn = val == 2;
                val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AUTOBEEPING, 0);
                IsAutoBeepingOn = val == 2;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Toggles are written before the tolerance. If PutText for AUTOTOLZONE throws,
                // both toggles are already set on the command when false is returned.
                var val = IsAutoTriggerOn ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.AUTOTRIGGERONOFF, 0);
                val = IsAutoBeepingOn ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.AUTOBEEPING, 0);
                cmd.PutText(TolZone.ToString(), ENUM_FIELD_TYPES.AUTOTOLZONE, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is PointAutoTrigger))
                throw new NotSupportedException();

            var pointAutoTrigger = obj as PointAutoTrigger;

            if (Math.Abs(TolZone - pointAutoTrigger.TolZone) > 0.00001 ||
                IsAutoTriggerOn != pointAutoTrigger.IsAutoTriggerOn ||
                IsAutoBeepingOn != pointAutoTrigger.IsAutoBeepingOn)
                return -1;

            return 0;
        }
    }

    /// <summary>
    /// PlaneAutoTrigger class.
    /// </summary>
    public class PlaneAutoTrigger : ProbeParameter
    {
        /// <summary>
        /// Stored in the TRIGGERPLANE toggle, not the AUTOTRIGGERONOFF toggle that PointAutoTrigger
        /// uses.
        /// </summary>
        public bool IsAutoTriggerOn { get; set; }

        public bool IsAutoBeepingOn { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get{return new List<OBTYPE>(){OBTYPE.TRIGGER_PLANE_COMMAND};}
        }

        public PlaneAutoTrigger()
        {

        }

        public PlaneAutoTrigger(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override object Clone()
        {
            var trigger = new PlaneAutoTrigger
            { IsAutoTriggerOn = IsAutoTriggerOn, IsAutoBeepingOn = IsAutoBeepingOn };

            return trigger;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command retValue = partProgram.Commands.Add(OBTYPE.TRIGGER_PLANE_COMMAND, true);
            if (retValue != null)
                toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TRIGGER_PLANE_COMMAND)
                return false;

            try
            {
                // Two toggle reads and no parsing, so false can come only from an exception thrown
                // by the command itself.
                var val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.TRIGGERPLANE, 0);
                IsAutoTriggerOn = val == 2;
                val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AUTOBEEPING, 0);
                IsAutoBeepingOn = val == 2;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                var val = IsAutoTriggerOn ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.TRIGGERPLANE, 0);
                val = IsAutoBeepingOn ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.AUTOBEEPING, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is PlaneAutoTrigger))
                throw new NotSupportedException();

            var planeAutoTrigger = obj as PlaneAutoTrigger;

            // Only the two flags are compared, and -1 results when either differs.
            if (IsAutoTriggerOn != planeAutoTrigger.IsAutoTriggerOn ||
                IsAutoBeepingOn != planeAutoTrigger.IsAutoBeepingOn)
                return -1;

            return 0;
        }
    }

    /// <summary>
    /// ProbeCompensation class
    /// </summary>
    public class ProbeCompensation : ProbeParameter
    {
        /// <summary>
        /// Maps to the PROBE_COMP toggle: true when it reads 2, written back as 2 or 1.
        /// </summary>
        public bool IsCompensationOn { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get{return new List<OBTYPE>() { OBTYPE.PROBE_COMPENSATION };}
        }

        public ProbeCompensation()
        {

        }

        public ProbeCompensation(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override object Clone()
        {
            var probeCompensation = new ProbeCompensation(){IsCompensationOn = IsCompensationOn}; 
            return probeCompensation;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command retValue = partProgram.Commands.Add(OBTYPE.PROBE_COMPENSATION, true);
            if (retValue != null)
                toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.PROBE_COMPENSATION)
                return false;

            try
            {
                var val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.PROBE_COMP, 0);
                IsCompensationOn = val == 2;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                var val = IsCompensationOn ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.PROBE_COMP, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is ProbeCompensation))
                throw new NotSupportedException();

            var probeCompensation = obj as ProbeCompensation;

            // Single-flag equality: 0 when both are on or both are off.
            if (IsCompensationOn != probeCompensation.IsCompensationOn)
                return -1;

            return 0;
        }
    }

    /// <summary>
    /// ManualTrigger class.
    /// </summary>
    public class ManualTrigger : ProbeParameter
    {
        public bool IsTriggerOn { get; set; }

        /// <summary>
        /// Trigger tolerance value, kept as text in TRIGGERTOLVALUE and compared within 0.00001.
        /// </summary>
        public double Tolerance { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get {return new List<OBTYPE>(){ OBTYPE.TRIGGER_TOLERANCE };}
        }

        public ManualTrigger()
        {

        }

        public ManualTrigger(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override object Clone()
        {
            var trigger = new ManualTrigger { IsTriggerOn = IsTriggerOn, Tolerance = Tolerance };
            return trigger;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command retValue = partProgram.Commands.Add(OBTYPE.TRIGGER_TOLERANCE, true);
            if (retValue != null)
                toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TRIGGER_TOLERANCE)
                return false;

            try
            {
                // The toggle is read before the tolerance text. If the text fails to parse,
                // IsTriggerOn has already changed when false is returned.
                var val = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.TRIGGERTOLERANCE, 0);
                IsTriggerOn = val == 2;
                Tolerance = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TRIGGERTOLVALUE, 0));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                var val = IsTriggerOn ? 2 : 1;
                cmd.SetToggleString(val, ENUM_FIELD_TYPES.TRIGGERTOLERANCE, 0);
                cmd.PutText(Tolerance.ToString(), ENUM_FIELD_TYPES.TRIGGERTOLVALUE, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is ManualTrigger))
                throw new NotSupportedException();

            var manualTrigger = obj as ManualTrigger;

            // Both the flag and the tolerance must match. Tolerance 0.5 against 0.50002 differs by
            // 0.00002 and gives -1.
            if (IsTriggerOn != manualTrigger.IsTriggerOn ||
                Math.Abs(Tolerance - manualTrigger.Tolerance) > 0.00001)
                return -1;

            return 0;
        }

    }

    /// <summary>
    /// ProbeParameter class.
    /// </summary>
    public abstract class ProbeParameter : ParameterChange
    {
        /// <summary>
        /// Every constructor body here is empty. The concrete classes above reach the parameterless
        /// one implicitly and read commands themselves through fromPcdmisCommand.
        /// </summary>
        public ProbeParameter()
        {
        }

        /// <summary>
        /// The command argument is not read here.
        /// </summary>
        public ProbeParameter(Command cmd)
        {
        }

        /// <summary>
        /// The input argument is not copied here; each subclass's Clone does its own copying.
        /// </summary>
        public ProbeParameter(ProbeParameter input)
        {
        }
    }
}
