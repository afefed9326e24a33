/*
 * Models a multi-arm auto-calibration command and moves it to and from a PCDLRN part-program
 * command of type AUTOCALIB_MASTERSLAVE_COMMAND. fromPcdmisCommand fills the properties from the
 * command's toggles and text fields, and toPcdmisCommand writes them back. CreateCommand adds a
 * new command to a part program and then fills it through toPcdmisCommand. The three enum
 * properties are backed by public fields holding the defaults ARM1, DCC and
 * ORIENTATION_AND_ORIGIN, so a default instance writes those values. Clone goes through the copy
 * constructor, which gives the copy a TheoIPoint made by Point.Clone.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoCalibrateMultipleArm : Element
    {
        public string QualToolId
        {
            get;
            set;
        }

        /// <summary>
        /// This is the type of sphere points, whether it is a point or a cloud etc
        /// </summary>
        public string SphereCenter
        {
            get;
            set;
        }

        public Point TheoIPoint
        {
            get;
            set;
        }

        public string Arm1
        {
            get;
            set;
        }

        public string Arm2
        {
            get;
            set;
        }

        public CalibrationModeEnum CalibrationMode
        {
            get { return calibrationMode; }
            set { calibrationMode = value; }
        }

        public ModeTypeEnum MeasureMode
        {
            get { return measureMode; }
            set { measureMode = value; }
        }

        public OperationTypeEnum OperationType
        {
            get { return operationType; }
            set { operationType = value; }
        }

        /// <summary>
        /// These defaults remain for a default instance, and also when fromPcdmisCommand rejects a
        /// command or fails before reaching the matching property.
        /// </summary>
        public CalibrationModeEnum calibrationMode = CalibrationModeEnum.ARM1;
        public ModeTypeEnum measureMode = ModeTypeEnum.DCC;
        public OperationTypeEnum operationType = OperationTypeEnum.ORIENTATION_AND_ORIGIN;

        public AutoCalibrateMultipleArm() { }

        /// <summary>
        /// Leaves TheoIPoint null if the source has none. The default constructor leaves it null.
        /// </summary>
        public AutoCalibrateMultipleArm(AutoCalibrateMultipleArm input)
        {
            this.calibrationMode = input.calibrationMode;
            this.measureMode = input.measureMode;
            this.operationType = input.operationType;
            this.QualToolId = input.QualToolId;
            this.SphereCenter = input.SphereCenter;
            this.TheoIPoint = input.TheoIPoint == null ? null : input.TheoIPoint.Clone() as Point;
            this.Arm1 = input.Arm1;
            this.Arm2 = input.Arm2;
        }

        /// <summary>
        /// The bool from fromPcdmisCommand is dropped, so a command of another type or a failed
        /// read leaves the defaults plus any fields set before the failure.
        /// </summary>
        public AutoCalibrateMultipleArm(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.AUTOCALIB_MASTERSLAVE_COMMAND }; }
        }

        public override object Clone()
        {
            return new AutoCalibrateMultipleArm(this);
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The result of toPcdmisCommand is not checked, so callers get the added command
            // whether or not every field was written.
            Command autoCalCmd = partProgram.Commands.Add(OBTYPE.AUTOCALIB_MASTERSLAVE_COMMAND, true);
            if (autoCalCmd != null)
            {
                toPcdmisCommand(ref autoCalCmd);
            }
            return autoCalCmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Other command types are rejected before any property is touched.
            if (cmd.Type != OBTYPE.AUTOCALIB_MASTERSLAVE_COMMAND) return false;
            try
            {
                CalibrationMode = (CalibrationModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MEASURE_ORDER_TYPE);
                // Only the MANUAL toggle value maps to MANUAL; every other value, including
                // unexpected ones, becomes DCC.
                MeasureMode = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MODE_TYPE) == (int)MODE_TYPE.MANUAL ? ModeTypeEnum.MANUAL : ModeTypeEnum.DCC;
                // The toggle value is cast straight to OperationTypeEnum with no range check, so
                // the numbering in the command must line up with the enum.
                OperationType = (OperationTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ORIENTATION_ORIGIN_TOGGLE, 1);

                QualToolId = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
                SphereCenter = cmd.GetText(ENUM_FIELD_TYPES.CPOINT_TYPE, 0);
                // An existing point is updated in place, so a second read reuses the same Point
                // object; an instance without one starts from a zero point.
                if (TheoIPoint == null)
                    TheoIPoint = new Point(0, 0, 0);
                TheoIPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_X, 0));
                TheoIPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y, 0));
                TheoIPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z, 0));
                // Arm names come from MACHINE_TYPE slots 1 and 2.
                Arm1 = cmd.GetText(ENUM_FIELD_TYPES.MACHINE_TYPE, 1);
                Arm2 = cmd.GetText(ENUM_FIELD_TYPES.MACHINE_TYPE, 2);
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
                // Toggles are written from the enum's numeric value; MeasureMode is first mapped
                // to MODE_TYPE, so anything but MANUAL is written as DCC.
                cmd.SetToggleString((int)CalibrationMode, ENUM_FIELD_TYPES.MEASURE_ORDER_TYPE, 0);
                ushort modeType = (MeasureMode == ModeTypeEnum.MANUAL) ? (ushort)MODE_TYPE.MANUAL : (ushort)MODE_TYPE.DCC;
                cmd.SetToggleString((int)modeType, ENUM_FIELD_TYPES.MODE_TYPE, 0);
                cmd.SetToggleString((int)OperationType, ENUM_FIELD_TYPES.ORIENTATION_ORIGIN_TOGGLE, (ushort)INDEX_TOGGLE_INDICES.INDEX_TOGGLE_INDICES_RADIO_ORIENTPART);

                // Text fields follow the toggles; if TheoIPoint, Arm1 or Arm2 is null an exception
                // is raised here and the method returns false with the toggles already written.
                cmd.PutText(SphereCenter, ENUM_FIELD_TYPES.CPOINT_TYPE, 0);
                cmd.PutText(TheoIPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_X, 0);
                cmd.PutText(TheoIPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, 0);
                cmd.PutText(TheoIPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, 0);
                cmd.PutText(QualToolId, ENUM_FIELD_TYPES.REF_ID, 0);
                cmd.PutText(Arm1.ToString(), ENUM_FIELD_TYPES.MACHINE_TYPE, (ushort)(ENUM_ARM_TYPES.ARM1));
                cmd.PutText(Arm2.ToString(), ENUM_FIELD_TYPES.MACHINE_TYPE, (ushort)(ENUM_ARM_TYPES.ARM2));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override int CompareTo(object obj)
        {
            // Acts as an equality test rather than an ordering: 0 means every field matches, and
            // -1 means some field differs or obj is another type.
            if (!(obj is AutoCalibrateMultipleArm))
                return -1;
            AutoCalibrateMultipleArm inCalLock = obj as AutoCalibrateMultipleArm;
            if (CalibrationMode != inCalLock.CalibrationMode ||
                MeasureMode != inCalLock.MeasureMode ||
                OperationType != inCalLock.OperationType ||
                QualToolId.CompareTo(inCalLock.QualToolId) != 0 ||
                SphereCenter.CompareTo(inCalLock.SphereCenter) != 0 ||
                TheoIPoint.CompareTo(inCalLock.TheoIPoint) != 0 ||
                Arm1.CompareTo(inCalLock.Arm1) != 0 ||
                Arm2.CompareTo(inCalLock.Arm2) != 0)
                return -1;
            else return 0;
        }
    }
}
