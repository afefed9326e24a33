/*
 * Maps a PC-DMIS filter construction command to and from an object that holds its filter type,
 * linear or polar mode, width, skip-number and use-filter flags, and cutoff wavelength.
 * FromPcdmisCommand reads the shared constructed-feature fields through the base class and then
 * the filter fields. ToPcdmisCommand writes them back in the same field-to-value pairing.
 * CreateCommand adds a CONST_FLTR_FEATURE command to a part program and fills it. Clone and
 * CompareTo reuse the copy constructor and the base comparison.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using PCDLRN;
using System;
namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedFilter : ConstructedFeature
    {

        #region ----- Enums -----
        /// <summary>
        /// Read from and written to the filter-type toggle by casting, so the enum's integer values
        /// are the toggle codes.
        /// </summary>
        public Enum.FilterFilterTypeEnum FilterType
        {
            get { return this.filterType; }
            set { this.filterType = value; }
        }
        /// <summary>
        /// Defaults to Polar and is stored through the linear/polar toggle as its integer value.
        /// </summary>
        public LinearPolarTypeEnum ModeType
        {
            get { return this.modeType; }
            set { this.modeType = value; }
        }

        #endregion ----- Enums -----

        #region ------------ Properties -------------
        public double FilterWidth
        {
            get { return this.filterWidth; }
            set { this.filterWidth = value; }
        }

        public bool SkipNumber
        {
            get { return this.skipNumber; }
            set { this.skipNumber = value; }
        }

        public bool UseFilter
        {
            get { return this.useFilter; }
            set { this.useFilter = value; }
        }
        public double CutoffWavelength
        {
            get { return this.cutoffWavelength; }
            set { this.cutoffWavelength = value; }
        }

        /// <summary>
        /// Holds only the filter OBTYPE. ToPcdmisCommand in this class does not check this list
        /// before writing.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                List<OBTYPE> list = new List<OBTYPE>();
                list.Add(OBTYPE.CONST_FLTR_FEATURE);
                return list;
            }
        }

        #endregion -------------------------------

        #region ------------- Constructors ----------

        public ConstructedFilter()
            : base()
        {
            initialize();
        }
        /// <summary>
        /// Starts from initialize's defaults. The bool from FromPcdmisCommand is discarded, so a
        /// failed base parse leaves those defaults in the filter fields.
        /// </summary>
        public ConstructedFilter(Command cmd)
            : base()
        {
            initialize();
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Every filter field is an enum, a double or a bool, so plain assignment gives the copy
        /// its own values; the base copy handles the reference ids and the method object.
        /// </summary>
        public ConstructedFilter(ConstructedFilter feature)
            : base(feature)
        {
            this.FilterType = feature.FilterType;
            this.FilterWidth = feature.FilterWidth;
            this.ModeType = feature.ModeType;
            this.SkipNumber = feature.SkipNumber;
            this.UseFilter = feature.UseFilter;
            this.CutoffWavelength = feature.CutoffWavelength;
        }
        #endregion --------------------------------

        #region -------- Variables --------
        private Enum.FilterFilterTypeEnum filterType = Enum.FilterFilterTypeEnum.Gaussian;
        private LinearPolarTypeEnum modeType = LinearPolarTypeEnum.Polar;
        private double filterWidth = 0.0;
        private bool skipNumber = false;
        private bool useFilter = false;
        private double cutoffWavelength = 0.0;
        #endregion ----- Variables -------

        #region ------- Inherited Methods ------
        private void initialize()
        {
            this.filterType = Enum.FilterFilterTypeEnum.Gaussian;
            this.modeType = LinearPolarTypeEnum.Polar;
            this.filterWidth = 0.0;
            this.skipNumber = false;
            this.useFilter = false;
            this.cutoffWavelength = 0.0;
        }

        public override object Clone()
        {
            return new ConstructedFilter(this);
        }

        /// <summary>
        /// Works as an equality test like the base. It returns -1 for a non-filter object or for
        /// any differing field, with width and cutoff allowed to differ by the inherited epsilon.
        /// For example, widths 0.5 and 0.5 + 2 × epsilon differ.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedFilter)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                ConstructedFilter cir = (obj as ConstructedFilter);
                if (this.FilterType != cir.FilterType || this.ModeType != cir.ModeType ||
                    Math.Abs(this.FilterWidth - cir.FilterWidth) > epsilon || this.SkipNumber != cir.SkipNumber ||
                    this.UseFilter != cir.UseFilter

                    || Math.Abs(this.CutoffWavelength - cir.CutoffWavelength) > epsilon)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            if (!base.FromPcdmisCommand(cmd))
            {
                return false;
            }
            // Toggle integers are cast straight to the enums; an integer with no named member is
            // still stored as it is.
            this.FilterType = (Enum.FilterFilterTypeEnum)(cmd as ICommand).get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_ENUM_FLTR_TYPE, 0);
            this.ModeType = (LinearPolarTypeEnum)(cmd as ICommand).get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_ENUM_LINEAR_POLAR, 0);
            // A failed parse writes 0.0 into filterWidth, and likewise into cutoffWavelength
            // below.
            Double.TryParse((cmd as ICommand).GetText(ENUM_FIELD_TYPES.FIELD_FLTR_WIDTH, 0), NumberStyles.Float, CultureInfo.InvariantCulture,
                out this.filterWidth);
            // Toggle value 2 reads as true and anything else as false; ToPcdmisCommand writes 2 or
            // 1.
            this.SkipNumber = ((cmd as ICommand).get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_FLTR_SKIP_NUMBER, 0) == 2);
            this.UseFilter = ((cmd as ICommand).get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_USE_FLTR, 0) == 2);


            Double.TryParse((cmd as ICommand).GetText(ENUM_FIELD_TYPES.FIELD_CUTOFF_WAVELENGTH, 0), NumberStyles.Float, CultureInfo.InvariantCulture,
                out this.cutoffWavelength);
            return true;


        }

        /// <summary>
        /// The base fields and the construction method are written first, then the filter fields.
        /// Booleans go out as toggle 2 for true and 1 for false. UserDefinedTheos is written here
        /// because the base writer does not set that toggle.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!base.ToPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }
            cmdPcdmis.SetToggleString((int)this.FilterType, ENUM_FIELD_TYPES.FIELD_ENUM_FLTR_TYPE, 0);
            cmdPcdmis.SetToggleString((int)this.ModeType, ENUM_FIELD_TYPES.FIELD_ENUM_LINEAR_POLAR, 0);
            cmdPcdmis.PutText(this.FilterWidth.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_FLTR_WIDTH, 0);
            cmdPcdmis.SetToggleString(this.SkipNumber ? 2 : 1, ENUM_FIELD_TYPES.FIELD_FLTR_SKIP_NUMBER, 0);
            cmdPcdmis.SetToggleString(this.UseFilter ? 2 : 1, ENUM_FIELD_TYPES.FIELD_USE_FLTR, 0);
            cmdPcdmis.PutText(this.CutoffWavelength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_CUTOFF_WAVELENGTH, 0);
            cmdPcdmis.SetToggleString(this.UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FIELD_USE_USER_THEO_ENUM_PROMPT, 0);
            return true;
        }

        /// <summary>
        /// Returns null without adding anything when the feature is disabled and AddOnlyIfEnabled
        /// is set. Otherwise it adds a filter command and returns it, whatever ToPcdmisCommand
        /// reports.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            if (Disabled && AddOnlyIfEnabled)
            {
                return null;
            }
            PartProgram = partProgram;
            Command cmdPcdmis = (partProgram.Commands as ICommands).Add(OBTYPE.CONST_FLTR_FEATURE, true);
            this.ToPcdmisCommand(ref cmdPcdmis);
            return cmdPcdmis;
        }


        /// <summary>
        /// Stores the id map on the feature and then delegates to the single-argument overload.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
        #endregion ---- Inherited Methods -----
    }
}
