using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class represents a filter command.
    /// </summary>
    public class ConstructedFilter : ConstructedFeature
    {
        /// <summary>
        /// Initialized to the same values that initialize sets, so both the field initializer and
        /// initialize agree.
        /// </summary>
        private FilterFilterTypeEnum filterType = FilterFilterTypeEnum.Gaussian;
        /// <summary>
        /// Gets/sets the filter type.
        /// </summary>
        public FilterFilterTypeEnum FilterType
        {
            get
            {
                return filterType;
            }
            set
            {
                filterType = value;
            }
        }

        private LinearPolarTypeEnum modeType = LinearPolarTypeEnum.Polar;
        /// <summary>
        /// Gets/sets the linear/polar mode.
        /// </summary>
        public LinearPolarTypeEnum ModeType
        {
            get
            {
                return modeType;
            }
            set
            {
                modeType = value;
            }
        }


        private double filterWidth;
        /// <summary>
        /// Gets/sets the filter width.
        /// </summary>
        public double FilterWidth
        {
            get
            {
                return filterWidth;
            }
            set
            {
                filterWidth = value;
            }
        }


        private bool skipNumber;
        /// <summary>
        /// Gets/sets the skip-number option.
        /// </summary>
        public bool SkipNumber
        {
            get
            {
                return skipNumber;
            }
            set
            {
                skipNumber = value;
            }
        }


        private bool useFilter;
        /// <summary>
        /// Gets/sets whether the 3D filter is used.
        /// </summary>
        public bool UseFilter
        {
            get
            {
                return useFilter;
            }
            set
            {
                useFilter = value;
            }
        }


        private double cutoffWavelength;
        /// <summary>
        /// Gets/sets the cutoff wavelength.
        /// </summary>
        public double CutoffWavelength
        {
            get
            {
                return cutoffWavelength;
            }
            set
            {
                cutoffWavelength = value;
            }
        }

        /// <summary>
        /// Gets Supported commands.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                List<PCDLRN.OBTYPE> list = new List<PCDLRN.OBTYPE>();
                // Only the filter-set command type is listed; the filter does not check it before
                // reading or writing.
                list.Add(PCDLRN.OBTYPE.FILTER_SET);

                return list;
            }
        }

        /// <summary>
        /// default constructor
        /// </summary>
        public ConstructedFilter()
        {
            initialize();
        }

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="cmd">A command</param>
        public ConstructedFilter(PCDLRN.Command cmd)
        {
            initialize();
            // The return value is ignored; a failed read leaves the defaults from initialize.
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// copy constructor.
        /// </summary>
        /// <param name="feature"></param>
        public ConstructedFilter(ConstructedFilter feature)
            : base(feature)
        {
            FilterType = feature.FilterType;
            FilterWidth = feature.FilterWidth;
            ModeType = feature.ModeType;
            SkipNumber = feature.SkipNumber;
            UseFilter = feature.UseFilter;
            CutoffWavelength = feature.CutoffWavelength;
        }

        /// <summary>
        /// Initializes variables.
        /// </summary>
        private void initialize()
        {
            filterType = FilterFilterTypeEnum.Gaussian;
            modeType = LinearPolarTypeEnum.Polar;
            filterWidth = 0;
            skipNumber = false;
            useFilter = false;
            cutoffWavelength = 0;
        }

        /// <summary>
        /// Clones object.
        /// </summary>
        /// <returns>an object</returns>
        public override object Clone()
        {
            return new ConstructedFilter(this);
        }

        /// <summary>
        /// compares this object with another object of same type
        /// </summary>
        /// <param name="obj">an object</param>
        /// <returns>0 for match; otherwise, -1.</returns>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedFilter)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedFilter cons = obj as ConstructedFilter;
                // Widths and wavelengths match within 1e-05; enums and flags must match exactly.
                if (FilterType != cons.FilterType 
                    || ModeType != cons.ModeType 
                    || Math.Abs(FilterWidth - cons.FilterWidth) > 1e-05
                    || SkipNumber != cons.SkipNumber 
                    || UseFilter != cons.UseFilter 
                    || Math.Abs(CutoffWavelength - cons.CutoffWavelength) > 1e-05)
                    return -1;
            }
            else
                return -1;

            return 0;
        }

        /// <summary>
        /// This method populates self from a PC-DMIS command of an appropriate type.
        /// </summary>
        /// <param name="cmd">A PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful</returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Unlike the cylinder and ellipse, the command type is not checked here, so any
            // command the base accepts is read as a filter.
            if (!base.fromPcdmisCommand(cmd))
                return false;
            // Toggle values are cast straight to the enums, so the enum values must match the
            // command's toggle numbering.
            FilterType = (FilterFilterTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.LIN_POL_FILT_TYPE, 0);
            ModeType = (LinearPolarTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_BOXWIDTH, 0), out filterWidth);
            // Toggle value 2 means on; any other value, including 1, reads as off.
            SkipNumber = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM, 0) == 2;
            UseFilter = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.USE_3DFILTER, 0) == 2;
            // The cutoff wavelength is kept in the command's tolerance field; a failed parse sets
            // it to 0.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0), out cutoffWavelength);
            return true;
        }


        /// <summary>
        /// This method populates a PC-DMIS command from self.
        /// </summary>
        /// <param name="cmdPcdmis">a PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful.</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // No supported-type check is made before writing, so the base alone decides whether a
            // command is rejected.
            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;
            cmdPcdmis.SetToggleString((int)FilterType, PCDLRN.ENUM_FIELD_TYPES.LIN_POL_FILT_TYPE, 0);
            cmdPcdmis.SetToggleString((int)ModeType, PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            cmdPcdmis.PutText(FilterWidth.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_BOXWIDTH, 0);
            // Flags are written as 2 for on and 1 for off, matching how fromPcdmisCommand reads
            // them.
            cmdPcdmis.SetToggleString(SkipNumber ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM, 0);
            cmdPcdmis.SetToggleString(UseFilter ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.USE_3DFILTER, 0);
            cmdPcdmis.PutText(CutoffWavelength.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            return true;
        }


        /// <summary>
        /// Creates a command
        /// </summary>
        /// <param name="partProgram">PC-DMIS part program</param>
        /// <returns>a PC-DMIS command</returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The filter-set command is always added; unlike the other features there is no type
            // choice and no null check before writing to it.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.FILTER_SET, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }
    }
}
