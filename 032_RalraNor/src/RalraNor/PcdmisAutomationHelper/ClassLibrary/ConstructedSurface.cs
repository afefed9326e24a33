using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class used to store information for a pcdmis constructed surface feature
    /// </summary>
    public class ConstructedSurface : ConstructedFeature
    {
        /// <summary>
        /// The field initializers repeat the defaults that intialize sets, so both constructors
        /// that call it start from the same state.
        /// </summary>
        private CurveTypeEnum curveType = CurveTypeEnum.Dependent;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public CurveTypeEnum CurveType
        {
            get { return this.curveType; }
            set { this.curveType = value; }
        }

        private double thinningTolerance1;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public double ThinningTolerance1
        {
            get { return this.thinningTolerance1; }
            set { this.thinningTolerance1 = value; }
        }
        private double thinningTolerance2;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public double ThinningTolerance2
        {
            get { return this.thinningTolerance2; }
            set { this.thinningTolerance2 = value; }
        }
        private ThinningTypeEnum thinningType = ThinningTypeEnum.Tolerance;
        public ThinningTypeEnum ThinningType
        {
            get { return this.thinningType; }
            set { this.thinningType = value; }
        }
        private int vHits;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public int VHits
        {
            get { return this.vHits; }
            set { this.vHits = value; }
        }
        private int uHits;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public int UHits
        {
            get { return this.uHits; }
            set { this.uHits = value; }
        }
        private int numberFitPoints;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public int NumberFitPoints
        {
            get { return this.numberFitPoints; }
            set { this.numberFitPoints = value; }
        }

        /// <summary>
        /// Gets the supported pcdcmd types
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            // A new list is built on every get, so callers may change the returned list without
            // touching other instances.
            get { return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.SURFACE_FEATURE }; }
        }

        /// <summary>
        /// Default Constructor
        /// </summary>
        public ConstructedSurface()
        {
            this.intialize();
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">
        /// PCDMIS Command
        /// </param>
        public ConstructedSurface(PCDLRN.Command cmd)
        {
            this.intialize();
            // Fields keep their defaults when the command is not a surface feature or the base
            // read fails, because fromPcdmisCommand then returns false before setting anything.
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy Constructor
        /// </summary>
        /// <param name="feature">
        /// A Constructed Surface feature to copy
        /// </param>
        public ConstructedSurface(ConstructedSurface feature)
            : base(feature)
        {
            // The base copy constructor runs first and copies the inherited state, and this block
            // copies only the surface settings.
            this.CurveType = feature.CurveType;
            this.NumberFitPoints = feature.NumberFitPoints;
            this.ThinningTolerance1 = feature.ThinningTolerance1;
            this.ThinningTolerance2 = feature.ThinningTolerance2;
            this.ThinningType = feature.ThinningType;
            this.UHits = feature.UHits;
            this.VHits = feature.VHits;
        }

        /// <summary>
        /// Initializes data members
        /// </summary>
        private void intialize()
        {
            this.curveType = CurveTypeEnum.Dependent;

            this.uHits = 0;
            this.vHits = 0;
            this.numberFitPoints = 0;

            this.thinningTolerance1 = 0.0;
            this.thinningTolerance2 = 0.0;
            this.thinningType = ThinningTypeEnum.Tolerance;
        }

        /// <summary>
        /// Creates a copy of a Constructed Surface
        /// </summary>
        /// <returns>
        /// An object copy of this Constructed Surface
        /// </returns>
        public override object Clone()
        {
            return new ConstructedSurface(this);
        }

        /// <summary>
        /// Compares two ConstructedSurface objects
        /// </summary>
        /// <param name="obj">
        /// The ConstructedSurface object to compare to
        /// </param>
        /// <returns>
        /// -1 if not equal and the 0 if equal
        /// </returns>
        public override int CompareTo(object obj)
        {
            // Equality is the only result: -1 stands for any difference, including a null or a
            // different type, so this cannot be used to sort.
            if (obj is ConstructedSurface)
            {
                // The inherited fields must match before the surface settings are checked.
                if (base.CompareTo(obj) != 0)
                    return -1;
                    

                ConstructedSurface cs = obj as ConstructedSurface;
                // The doubles are compared with a tolerance of 0.00001, so tolerances that differ
                // by less than that count as equal. The enums and counts must match exactly.
                if ( (this.CurveType != cs.CurveType) ||
                    Math.Abs(this.ThinningTolerance1 - cs.ThinningTolerance1) > 0.00001 ||
                    this.ThinningType != cs.ThinningType ||
                    Math.Abs(this.ThinningTolerance2 - cs.ThinningTolerance2) > 0.00001 ||
                    this.VHits != cs.VHits ||
                    this.UHits != cs.UHits ||
                    this.NumberFitPoints != cs.NumberFitPoints)
                    return -1;

                return 0;
            }            

            return -1;
        }

        /// <summary>
        /// Populates data for Constructed Surface feature from a pcdmis command
        /// </summary>
        /// <param name="cmd">
        /// Constructed Surface feature pcdmis command
        /// </param>
        /// <returns>
        /// True if data populated from pcdmis command otherwise false
        /// </returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.SURFACE_FEATURE)
                return false;

            if (!base.fromPcdmisCommand(cmd))
                return false;

            // The toggle index is cast straight to CurveTypeEnum, so the enum values must line up
            // with the toggle positions in the command.
            this.CurveType = (CurveTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.CURVE_TYPE, 0);
            // When TryParse fails, the field is set to 0, not left at its old value. Index 1 is
            // the first thinning tolerance and index 2 is the second.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THINNING_TOL, 1), out this.thinningTolerance1);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THINNING_TOL, 2), out this.thinningTolerance2);
            this.ThinningType = (ThinningTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.V_HITS, 0), out this.vHits);
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.U_HITS, 0), out this.uHits);
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.NUM_FIT_POINTS, 0), out this.numberFitPoints);
            return true;
        }

        /// <summary>
        /// Populates data for Constructed Surface feature in a pcdmis command
        /// </summary>
        /// <param name="cmdPcdmis">
        /// Constructed Surface feature old command to be updated
        /// </param>
        /// <returns>
        /// True if pcdmis command populted with data
        /// </returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != PCDLRN.OBTYPE.SURFACE_FEATURE)
                return false;

            // RefIds is emptied while the base class writes, then restored, and the surface writes
            // the references itself at indexes starting from 1. If the base call fails, the method
            // returns early and RefIds stays empty.
            List<string> tempRef = new List<string>();
            tempRef.AddRange(this.RefIds);
            this.RefIds.Clear();
            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            this.RefIds.AddRange(tempRef);
            // The ref ids go into slots 1 to Count. For example, three ids fill REF_ID indexes 1,
            // 2 and 3.
            for (int i = 0; i < this.RefIds.Count; i++)
                cmdPcdmis.PutText(this.RefIds[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
            
            cmdPcdmis.SetToggleString((int)this.CurveType, PCDLRN.ENUM_FIELD_TYPES.CURVE_TYPE, 0);
            // The doubles are written with ToString in the current culture, and fromPcdmisCommand
            // parses them with TryParse in the same culture.
            cmdPcdmis.PutText(this.ThinningTolerance1.ToString(), PCDLRN.ENUM_FIELD_TYPES.THINNING_TOL, 1);
            cmdPcdmis.PutText(this.ThinningTolerance2.ToString(), PCDLRN.ENUM_FIELD_TYPES.THINNING_TOL, 2);
            cmdPcdmis.SetToggleString((int)this.ThinningType, PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            cmdPcdmis.PutText(this.VHits.ToString(), PCDLRN.ENUM_FIELD_TYPES.V_HITS, 0);
            cmdPcdmis.PutText(this.UHits.ToString(), PCDLRN.ENUM_FIELD_TYPES.U_HITS, 0);
            cmdPcdmis.PutText(this.NumberFitPoints.ToString(), PCDLRN.ENUM_FIELD_TYPES.NUM_FIT_POINTS, 0);
            
            return true;
        }

        /// <summary>
        /// Creates a Constructed Surface pcdmis command and populates it
        /// </summary>
        /// <param name="partProgram">
        /// The pcdmis partprogram to add the new command to
        /// </param>
        /// <returns>
        /// A populated Constructed Surface command 
        /// </returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.SURFACE_FEATURE, true);
            // The result of toPcdmisCommand is not checked, but the command was just added as
            // SURFACE_FEATURE, so the type check passes.
            this.toPcdmisCommand(ref cmd);
            return cmd;           
        }
    }
}
