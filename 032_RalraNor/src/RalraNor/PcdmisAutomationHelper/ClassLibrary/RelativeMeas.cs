/*
 * Wraps two more PC-DMIS commands, relative measurement mode and temperature compensation, in the
 * same read, write, create, clone and compare pattern. Each type fills its fields from a command
 * with fromPcdmisCommand and writes them back with toPcdmisCommand, which first checks the command
 * type. Clone goes through a copy constructor. Neither class catches exceptions, and CompareTo
 * returns -1 rather than throwing for an argument of another type.
 */
using System;
using System.Collections.Generic;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Holds one on/off setting from the RMEAS_TYPE toggle, true only when the toggle value is 2.
    /// </summary>
    public class RelativeMeas : ParameterChange
    {
        private bool isDefault;
        public bool IsDefault
        {
            get { return isDefault; }
            set { isDefault = value; }
        }

        public RelativeMeas()
        {
            initialize();
        }

        public RelativeMeas(Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies the flag directly without calling initialize, which would only set the same field
        /// to false.
        /// </summary>
        public RelativeMeas(RelativeMeas input)
        {
            isDefault = input.IsDefault;
        }

        private void initialize()
        {
            isDefault = false;
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.RMEAS_MODE };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command retValue = partProgram.Commands.Add(OBTYPE.RMEAS_MODE, true);
            // Add's result goes straight into toPcdmisCommand, which reads its Type first. The
            // write result is ignored.
            toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.RMEAS_MODE)
                return false;

            // There is no try/catch, so an exception from the command reaches the caller instead
            // of producing false.
            isDefault = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.RMEAS_TYPE, 0) == 2;
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // A command of another type is left untouched and false is returned.
            if (cmd.Type != OBTYPE.RMEAS_MODE)
                return false;

            cmd.SetToggleString(isDefault ? 2 : 1, ENUM_FIELD_TYPES.RMEAS_TYPE, 0);
            return true;
        }

        public override object Clone()
        {
            return new RelativeMeas(this);
        }

        public override int CompareTo(object obj)
        {
            // An argument of another type gives -1, so a mixed-type comparison simply reports a
            // mismatch.
            if (!(obj is RelativeMeas))
                return -1;

            var tempCompObj = obj as RelativeMeas;

            if (isDefault == tempCompObj.IsDefault)
                return 0;

            return -1;

        }
    }

    /// <summary>
    /// Stores eight compensation settings plus four temperature readings. The readings have getters
    /// only and are set by fromPcdmisCommand or the copy constructor.
    /// </summary>
    public class TemperatureCompensation : ParameterChange
    {
        private Point origin;
        private double materialCoeff;
        private double refTemp;
        private double highThreshold;
        private double lowThreshold;
        private int sensorNumber;

        /// <summary>
        /// Read from the command but never written back by toPcdmisCommand, and not part of
        /// CompareTo.
        /// </summary>
        private double tempX;
        private double tempY;
        private double tempZ;
        private double tempPart;

        public Point Origin
        {
            get { return origin; }
            set { origin = value; }
        }

        public double MaterialCoeff
        {
            get { return materialCoeff; }
            set { materialCoeff = value; }
        }

        public double RefTemp
        {
            get { return refTemp; }
            set { refTemp = value; }
        }

        public double HighThreshold
        {
            get { return highThreshold; }
            set { highThreshold = value; }
        }

        public double LowThreshold
        {
            get { return lowThreshold; }
            set { lowThreshold = value; }
        }

        public int SensorNumber
        {
            get { return sensorNumber; }
            set { sensorNumber = value; }
        }

        public double TempX
        {
            get { return tempX; }
        }

        public double TempY
        {
            get { return tempY; }
        }

        public double TempZ
        {
            get { return tempZ; }
        }

        public double TempPart
        {
            get { return tempPart; }
        }

        public TemperatureCompensation()
        {
            initialize();
        }

        public TemperatureCompensation(Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        public TemperatureCompensation(TemperatureCompensation input)
        {
            // Origin is replaced by the result of its Clone, so input needs a non-null Origin.
            // initialize is not called because every field is assigned here.
            origin = input.Origin.Clone() as Point;
            materialCoeff = input.MaterialCoeff;
            refTemp = input.RefTemp;
            highThreshold = input.HighThreshold;
            lowThreshold = input.LowThreshold;
            sensorNumber = input.SensorNumber;
            tempX = input.TempX;
            tempY = input.TempY;
            tempZ = input.TempZ;
            tempPart = input.TempPart;
        }

        private void initialize()
        {
            origin = new Point();
            materialCoeff = 0.0;
            refTemp = 0.0;
            highThreshold = 0.0;
            lowThreshold = 0.0;
            sensorNumber = 0;

            tempX = 0.0;
            tempY = 0.0;
            tempZ = 0.0;
            tempPart = 0.0;
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.TEMP_COMP };
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command retValue = partProgram.Commands.Add(OBTYPE.TEMP_COMP, true);
            toPcdmisCommand(ref retValue);
            return retValue;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TEMP_COMP)
                return false;

            {
                // The braces limit x, y and z to this block. Origin components sit at indices 1, 2
                // and 3 of the ORIGIN field, while every other field here uses index 0.
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ORIGIN, 1), out double x);
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ORIGIN, 2), out double y);
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ORIGIN, 3), out double z);
                origin = new Point(x, y, z);
            }
            // TryParse does not throw on bad text: it stores 0, and its false result is ignored.
            // Text such as abc leaves materialCoeff at 0, and the method still returns true.
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MATERIAL_COEFFICIENT, 0), out materialCoeff);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.REF_TEMP, 0), out refTemp);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.HIGH_THRESHOLD, 0), out highThreshold);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.LOW_THRESHOLD, 0), out lowThreshold);
            // Parsed as a single int, so text that is not a plain whole number gives 0.
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SENSOR_LIST, 0), out sensorNumber);

            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TEMPX, 0), out tempX);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TEMPY, 0), out tempY);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TEMPZ, 0), out tempZ);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TEMPP, 0), out tempPart);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.TEMP_COMP)
                return false;

            // Writes only the eight settings; the four readings stay as the command has them.
            cmd.PutText(origin.X.ToString(), ENUM_FIELD_TYPES.ORIGIN, 1);
            cmd.PutText(origin.Y.ToString(), ENUM_FIELD_TYPES.ORIGIN, 2);
            cmd.PutText(origin.Z.ToString(), ENUM_FIELD_TYPES.ORIGIN, 3);
            cmd.PutText(materialCoeff.ToString(), ENUM_FIELD_TYPES.MATERIAL_COEFFICIENT, 0);
            cmd.PutText(refTemp.ToString(), ENUM_FIELD_TYPES.REF_TEMP, 0);
            cmd.PutText(highThreshold.ToString(), ENUM_FIELD_TYPES.HIGH_THRESHOLD, 0);
            cmd.PutText(lowThreshold.ToString(), ENUM_FIELD_TYPES.LOW_THRESHOLD, 0);
            cmd.PutText(sensorNumber.ToString(), ENUM_FIELD_TYPES.SENSOR_LIST, 0);

            return true;
        }

        public override object Clone()
        {
            return new TemperatureCompensation(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is TemperatureCompensation))
                return -1;

            var tempCompObj = obj as TemperatureCompensation;

            // Uses strict less-than, so a difference of exactly 0.00001 is a mismatch here, while
            // the probe classes count it as equal. The readings are ignored, so two objects that
            // differ only in TempX compare as 0.
            if (origin.CompareTo(tempCompObj.Origin) == 0 &&
                Math.Abs(materialCoeff - tempCompObj.MaterialCoeff) < 0.00001 &&
                Math.Abs(refTemp - tempCompObj.RefTemp) < 0.00001 &&
                Math.Abs(highThreshold - tempCompObj.HighThreshold) < 0.00001 &&
                Math.Abs(lowThreshold - tempCompObj.LowThreshold) < 0.00001 &&
                sensorNumber == tempCompObj.SensorNumber)
                return 0;

            return -1;
        }
    }
}
