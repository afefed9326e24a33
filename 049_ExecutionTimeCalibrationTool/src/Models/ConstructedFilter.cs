/*
 * Models a filter-set command and maps it to and from a PCDLRN Command. It adds filter type,
 * linear/polar mode, width, cutoff wavelength and two toggles to the fields ConstructedFeature
 * handles. fromPcdmisCommand reads these after the base, and toPcdmisCommand writes them after the
 * base. CreateCommand always adds a FILTER_SET command and fills it, while Clone and CompareTo
 * copy instances and test them for equality.
 */
using ExecutionTimeCalibrationTool.Misc;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.ViewModels;
using ExecutionTimeCalibrationTool.ViewModels.Managers;
using ExecutionTimeCalibrationTool.Helpers;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedFilter : ConstructedFeature
    {
        private FilterFilterTypeEnum filterType = FilterFilterTypeEnum.Gaussian;

        private LinearPolarTypeEnum modeType = LinearPolarTypeEnum.Polar;

        private double filterWidth;

        private bool skipNumber;

        private bool useFilter;

        private double cutoffWavelength;

        public FilterFilterTypeEnum FilterType
        {
            get
            {
                return this.filterType;
            }
            set
            {
                this.filterType = value;
            }
        }

        public LinearPolarTypeEnum ModeType
        {
            get
            {
                return this.modeType;
            }
            set
            {
                this.modeType = value;
            }
        }

        public double FilterWidth
        {
            get
            {
                return this.filterWidth;
            }
            set
            {
                this.filterWidth = value;
            }
        }

        public bool SkipNumber
        {
            get
            {
                return this.skipNumber;
            }
            set
            {
                this.skipNumber = value;
            }
        }

        public bool UseFilter
        {
            get
            {
                return this.useFilter;
            }
            set
            {
                this.useFilter = value;
            }
        }

        public double CutoffWavelength
        {
            get
            {
                return this.cutoffWavelength;
            }
            set
            {
                this.cutoffWavelength = value;
            }
        }

        /// <summary>
        /// A new one-item list is built on each access; toPcdmisCommand in this class doesn't
        /// consult it.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
            => new List<OBTYPE>
            {
                OBTYPE.FILTER_SET
            };

        public ConstructedFilter()
        {
            this.initialize();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is dropped, so if the base read fails the filter fields
        /// keep initialize's defaults.
        /// </summary>
        public ConstructedFilter(Command cmd)
        {
            this.initialize();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies every filter field; the base copy handles the ref IDs and the method.
        /// </summary>
        public ConstructedFilter(ConstructedFilter feature) : base(feature)
        {
            this.FilterType = feature.FilterType;
            this.FilterWidth = feature.FilterWidth;
            this.ModeType = feature.ModeType;
            this.SkipNumber = feature.SkipNumber;
            this.UseFilter = feature.UseFilter;
            this.CutoffWavelength = feature.CutoffWavelength;
        }

        /// <summary>
        /// Restores the same values as the field initializers: Gaussian, Polar, zero width and
        /// cutoff, and both toggles off.
        /// </summary>
        private void initialize()
        {
            this.filterType = FilterFilterTypeEnum.Gaussian;
            this.modeType = LinearPolarTypeEnum.Polar;
            this.filterWidth = 0;
            this.skipNumber = false;
            this.useFilter = false;
            this.cutoffWavelength = 0;
        }

        public override Object Clone()
        {
            return new ConstructedFilter(this);
        }

        /// <summary>
        /// Works as an equality test: it returns 0 when the base and all filter fields match, and
        /// -1 otherwise. Width and cutoff may differ by up to 1e-05, so 0.8 and 0.800008 match.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedFilter)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                var feature = obj as ConstructedFilter;
                if (this.FilterType != feature.FilterType ||
                    this.ModeType != feature.ModeType ||
                    Math.Abs(this.FilterWidth - feature.FilterWidth) > 1e-05 ||
                    this.SkipNumber != feature.SkipNumber ||
                    this.UseFilter != feature.UseFilter ||
                    Math.Abs(this.CutoffWavelength - feature.CutoffWavelength) > 1e-05)
                {
                    return -1;
                }

                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Unlike the ellipse, this method doesn't check cmd.Type itself. ConstructedMethod is left
        /// unset, so the base reads no method settings.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }

            // Field integers are cast straight to the enums with no range check; toPcdmisCommand
            // writes the enum integers back as toggle indices.
            this.FilterType = (FilterFilterTypeEnum)cmd[ENUM_FIELD_TYPES.LIN_POL_FILT_TYPE];
            this.ModeType = (LinearPolarTypeEnum)cmd[ENUM_FIELD_TYPES.MODE_TYPE];
            
            // Width comes from F_BOXWIDTH and cutoff wavelength from F_TOLERANCE; a failed parse
            // writes 0 to the field.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_BOXWIDTH), out this.filterWidth);
            // Toggle value 2 means on; any other value means off.
            this.SkipNumber = cmd[ENUM_FIELD_TYPES.SKIP_NUM] == 2;
            this.UseFilter = cmd[ENUM_FIELD_TYPES.USE_3DFILTER] == 2;
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOLERANCE), out this.cutoffWavelength);

            return true;
        }

        /// <summary>
        /// No SupportedCommandTypes check here; only a false from the base stops the write.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            cmdPcdmis.SetToggleString((int)this.FilterType, ENUM_FIELD_TYPES.LIN_POL_FILT_TYPE);
            cmdPcdmis.SetToggleString((int)this.ModeType, ENUM_FIELD_TYPES.MODE_TYPE);
            cmdPcdmis.PutText(this.FilterWidth.ToString(), ENUM_FIELD_TYPES.F_BOXWIDTH);
            // Booleans go out as toggle 2 for true and 1 for false, the inverse of the reads.
            cmdPcdmis.SetToggleString(this.SkipNumber ? 2 : 1, ENUM_FIELD_TYPES.SKIP_NUM);
            cmdPcdmis.SetToggleString(this.UseFilter ? 2 : 1, ENUM_FIELD_TYPES.USE_3DFILTER);
            cmdPcdmis.PutText(this.CutoffWavelength.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE);

            return true;
        }

        /// <summary>
        /// Always adds a FILTER_SET command, whatever FilterType holds, then fills it from this
        /// object.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {

            var cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.FILTER_SET, true);

            this.toPcdmisCommand(ref cmdPcdmis);

            return cmdPcdmis;
        }
    }
}
