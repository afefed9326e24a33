/*
 * Maps a generic construction command in a part program to and from an editable object. A live
 * command is read with fromPcdmisCommand, and the object is written back with toPcdmisCommand or
 * CreateCommand. Beyond what ConstructedFeature holds, the object stores the feature and alignment
 * toggles, a second theoretical and measured point, and expression strings for the X/Y/Z and I/J/K
 * fields. It also holds diameters with their expressions, lengths, a display flag and an in/out
 * toggle. The copy constructor deep-copies the second points, so Clone gives an object whose
 * offsets can be changed independently.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Generic construction feature that adds second points, per-axis expressions, diameters,
    /// lengths and display settings to the base constructed feature.
    /// </summary>
    public class ConstructedGeneric : ConstructedFeature
    {
        #region Private Fields

        GenericFeatureTypeEnum genericFeatureType = GenericFeatureTypeEnum.Point;
        GenericAlignmentTypeEnum genericAlignmentType = GenericAlignmentTypeEnum.Dependent;

        #endregion Private Fields

        #region Private Properties

        /// <summary>
        /// Second theoretical point; it stays null until a command supplies all three parseable
        /// coordinates or a caller assigns one.
        /// </summary>
        IPoint theoPoint2;

        /// <summary>
        /// Second measured point, filled under the same all-three-coordinates rule as theoPoint2.
        /// </summary>
        IPoint measPoint2;

        #endregion Private Properties

        #region Public Properties

        public IPoint TheoPoint2
        {
            get
            {
                return theoPoint2;
            }
            set
            {
                theoPoint2 = value;
            }
        }

        public IPoint MeasPoint2
        {
            get
            {
                return measPoint2;
            }
            set
            {
                measPoint2 = value;
            }
        }

        public GenericFeatureTypeEnum GenericFeatureType
        {
            get
            {
                return genericFeatureType;
            }
            set
            {
                genericFeatureType = value;
            }
        }

        public GenericAlignmentTypeEnum GenericAlignmentType
        {
            get
            {
                return genericAlignmentType;
            }
            set
            {
                genericAlignmentType = value;
            }
        }

        /// <summary>
        /// Expression text for each axis and vector component. toPcdmisCommand writes an expression
        /// only when it is non-null and non-empty.
        /// </summary>
        public string Theo_X_Expr { get; set; }

        public string Theo_Y_Expr { get; set; }

        public string Theo_Z_Expr { get; set; }

        public string Meas_X_Expr { get; set; }

        public string Meas_Y_Expr { get; set; }

        public string Meas_Z_Expr { get; set; }

        public string Theo_I_Expr { get; set; }

        public string Theo_J_Expr { get; set; }

        public string Theo_K_Expr { get; set; }

        public string Meas_I_Expr { get; set; }

        public string Meas_J_Expr { get; set; }

        public string Meas_K_Expr { get; set; }

        /// <summary>
        /// Numeric diameters and lengths are nullable. When one is null, toPcdmisCommand leaves
        /// that command field unchanged.
        /// </summary>
        public double? TheoDiam { get; set; }

        public double? MeasDiam { get; set; }

        public string TheoDiamExpr { get; set; }

        public string MeasDiamExpr { get; set; }

        /// <summary>
        /// Chooses the generic display mode written to the feature command: true gives AS_CIRCLE,
        /// false gives AS_POINT.
        /// </summary>
        public bool DisplayDiameter { get; set; }

        public double? TheoLength { get; set; }

        public double? MeasLength { get; set; }

        public InOutTypeEnum InOutType { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            // A new list is built on each get, so callers that change it do not affect later
            // calls.
            get { return new List<OBTYPE> { OBTYPE.GENERIC_CONSTRUCTION }; }
        }

        #endregion Public Properties

        #region Constructor

        public ConstructedGeneric()
        {
            theoPoint2 = null;
            measPoint2 = null;
            genericFeatureType = GenericFeatureTypeEnum.Point;
            genericAlignmentType = GenericAlignmentTypeEnum.Dependent;
        }

        /// <summary>
        /// Fills the object from cmd. The return value of fromPcdmisCommand is ignored, so a
        /// command of another type leaves the defaults set above.
        /// </summary>
        public ConstructedGeneric(Command cmd)
        {
            theoPoint2 = null;
            measPoint2 = null;
            genericFeatureType = GenericFeatureTypeEnum.Point;
            genericAlignmentType = GenericAlignmentTypeEnum.Dependent;
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies the generic enums, the expression strings, diameters, lengths, DisplayDiameter and
        /// InOutType, and deep-copies the second points.
        /// </summary>
        public ConstructedGeneric(ConstructedGeneric feature)
            : base(feature)
        {
            GenericAlignmentType = feature.GenericAlignmentType;
            GenericFeatureType = feature.GenericFeatureType;
            Theo_X_Expr = feature.Theo_X_Expr;
            Theo_Y_Expr = feature.Theo_Y_Expr;
            Theo_Z_Expr = feature.Theo_Z_Expr;
            Meas_X_Expr = feature.Meas_X_Expr;
            Meas_Y_Expr = feature.Meas_Y_Expr;
            Meas_Z_Expr = feature.Meas_Z_Expr;
            Theo_I_Expr = feature.Theo_I_Expr;
            Theo_J_Expr = feature.Theo_J_Expr;
            Theo_K_Expr = feature.Theo_K_Expr;
            Meas_I_Expr = feature.Meas_I_Expr;
            Meas_J_Expr = feature.Meas_J_Expr;
            Meas_K_Expr = feature.Meas_K_Expr;
            TheoDiam = feature.TheoDiam;
            MeasDiam = feature.MeasDiam;
            TheoDiamExpr = feature.TheoDiamExpr;
            MeasDiamExpr = feature.MeasDiamExpr;
            DisplayDiameter = feature.DisplayDiameter;
            TheoLength = feature.TheoLength;
            MeasLength = feature.MeasLength;
            InOutType = feature.InOutType;
            // The cast requires the source's second points to be Point instances; any other IPoint
            // implementation throws InvalidCastException here.
            if (feature.TheoPoint2 != null)
            {
                TheoPoint2 = (Point)((Point)feature.TheoPoint2).Clone();
            }
            if (feature.MeasPoint2 != null)
            {
                MeasPoint2 = (Point)((Point)feature.MeasPoint2).Clone();
            }
        }

        #endregion Constructor

        #region ICloneable

        public override object Clone()
        {
            // Goes through the copy constructor, so the clone owns its own second-point objects.
            return (object)new ConstructedGeneric(this);
        }

        #endregion ICloneable

        #region Offset Methods

        /// <summary>
        /// Shifts the base geometry and then both second points by the same offset. For example, an
        /// offset of (1, 0, -2) moves (10, 5, 3) to (11, 5, 1). Points are changed in place, so any
        /// other holder of the same instances sees the shift.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
            if (TheoPoint2 != null)
            {
                TheoPoint2.X += x;
                TheoPoint2.Y += y;
                TheoPoint2.Z += z;
            }
            if (MeasPoint2 != null)
            {
                MeasPoint2.X += x;
                MeasPoint2.Y += y;
                MeasPoint2.Z += z;
            }
        }

        #endregion Offset Methods

        #region IComparable Methods

        /// <summary>
        /// Works as an equality test, not an ordering: it returns 0 only when the base comparison,
        /// both toggles and any non-null second points match, and -1 otherwise.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedGeneric)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;
                ConstructedGeneric constructedGeneric = obj as ConstructedGeneric;
                // Expressions, diameters, lengths, DisplayDiameter and InOutType are not compared.
                // A second point is checked only when this instance's point is non-null, so a null
                // point here never causes a mismatch.
                if ((this.GenericFeatureType != constructedGeneric.GenericFeatureType || this.GenericAlignmentType != constructedGeneric.GenericAlignmentType) || (this.TheoPoint2 != null && ((Point)this.TheoPoint2).CompareTo((object)constructedGeneric.TheoPoint2) != 0 || this.MeasPoint2 != null && ((Point)this.MeasPoint2).CompareTo((object)constructedGeneric.MeasPoint2) != 0))
                    return -1;
                else
                    return 0;
            }
            else
                return -1;
        }

        #endregion IComparable Methods

        #region Pcdmis Command Methods

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Both the type check and the base read must succeed. On failure no generic fields are
            // read, and earlier values stay in place.
            if (cmd.Type != OBTYPE.GENERIC_CONSTRUCTION || !base.fromPcdmisCommand(cmd))
                return false;
            GenericFeatureType = (GenericFeatureTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.GEN_FEAT_TYPE, 0);
            GenericAlignmentType = (GenericAlignmentTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.GEN_ALIGN_TYPE, 0);
            double result1 = 0.0;
            double result2 = 0.0;
            double result3 = 0.0;
            // A second point is built only when all three coordinate texts parse with
            // double.TryParse under the current culture. If any fails, the earlier point, null
            // after construction, is kept.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_X2, 0), out result1) && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y2, 0), out result2) && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z2, 0), out result3))
                TheoPoint2 = new Point(result1, result2, result3);
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_X2, 0), out result1) && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Y2, 0), out result2) && double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Z2, 0), out result3))
                MeasPoint2 = new Point(result1, result2, result3);
            Theo_X_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_X, 0);
            Theo_Y_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_Y, 0);
            Theo_Z_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_Z, 0);
            Theo_I_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_I, 0);
            Theo_J_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_J, 0);
            Theo_K_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_K, 0);
            Meas_X_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_X, 0);
            Meas_Y_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_Y, 0);
            Meas_Z_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_Z, 0);
            Meas_I_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_I, 0);
            Meas_J_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_J, 0);
            Meas_K_Expr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_K, 0);
            TheoDiamExpr = cmd.GetExpression(ENUM_FIELD_TYPES.THEO_DIAM, 0);
            MeasDiamExpr = cmd.GetExpression(ENUM_FIELD_TYPES.MEAS_DIAM, 0);
            TheoDiam = new double?(Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0)));
            MeasDiam = new double?(Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0)));
            TheoLength = new double?(Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0)));
            MeasLength = new double?(Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0)));
            // DisplayDiameter is not read here, so it keeps whatever value it had before the call.
            InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // Requires a GENERIC_CONSTRUCTION command and a successful base write. Otherwise the
            // command is left as the base write left it, and false is returned.
            if (cmdPcdmis.Type != OBTYPE.GENERIC_CONSTRUCTION || !base.toPcdmisCommand(ref cmdPcdmis))
                return false;
            cmdPcdmis.SetToggleString((int)GenericFeatureType, ENUM_FIELD_TYPES.GEN_FEAT_TYPE, 0);
            cmdPcdmis.SetToggleString((int)GenericAlignmentType, ENUM_FIELD_TYPES.GEN_ALIGN_TYPE, 0);
            // Coordinates are written with double.ToString under the current culture, which
            // matches the culture fromPcdmisCommand parses with.
            if (TheoPoint2 != null)
            {
                cmdPcdmis.PutText(TheoPoint2.X.ToString(), ENUM_FIELD_TYPES.THEO_X2, 0);
                cmdPcdmis.PutText(TheoPoint2.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y2, 0);
                cmdPcdmis.PutText(TheoPoint2.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z2, 0);
            }
            if (MeasPoint2 != null)
            {
                cmdPcdmis.PutText(MeasPoint2.X.ToString(), ENUM_FIELD_TYPES.MEAS_X2, 0);
                cmdPcdmis.PutText(MeasPoint2.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y2, 0);
                cmdPcdmis.PutText(MeasPoint2.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z2, 0);
            }
            // The display mode is set only when the command exposes a feature command; otherwise
            // DisplayDiameter has no effect.
            FeatCmd featureCommand = cmdPcdmis.FeatureCommand;
            if (featureCommand != null)
                featureCommand.GenericDisplayMode = (!DisplayDiameter ? ENUM_GENERIC_DISPLAY.AS_POINT : ENUM_GENERIC_DISPLAY.AS_CIRCLE);
            // Numeric diameters are put as text before the diameter expressions further down, so a
            // non-empty TheoDiamExpr or MeasDiamExpr is applied after the number for the same
            // field.
            if (TheoDiam.HasValue)
                cmdPcdmis.PutText(TheoDiam.GetValueOrDefault().ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
            if (MeasDiam.HasValue)
                cmdPcdmis.PutText(MeasDiam.GetValueOrDefault().ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
            // Each expression is written only when non-empty. An empty or null string leaves the
            // command's existing expression untouched rather than clearing it.
            if (!string.IsNullOrEmpty(Theo_I_Expr))
                cmdPcdmis.SetExpression(Theo_I_Expr, ENUM_FIELD_TYPES.THEO_I, 0);
            if (!string.IsNullOrEmpty(Theo_J_Expr))
                cmdPcdmis.SetExpression(Theo_J_Expr, ENUM_FIELD_TYPES.THEO_J, 0);
            if (!string.IsNullOrEmpty(Theo_K_Expr))
                cmdPcdmis.SetExpression(Theo_K_Expr, ENUM_FIELD_TYPES.THEO_K, 0);
            if (!string.IsNullOrEmpty(Meas_I_Expr))
                cmdPcdmis.SetExpression(Meas_I_Expr, ENUM_FIELD_TYPES.MEAS_I, 0);
            if (!string.IsNullOrEmpty(Meas_J_Expr))
                cmdPcdmis.SetExpression(Meas_J_Expr, ENUM_FIELD_TYPES.MEAS_J, 0);
            if (!string.IsNullOrEmpty(Meas_K_Expr))
                cmdPcdmis.SetExpression(Meas_K_Expr, ENUM_FIELD_TYPES.MEAS_K, 0);
            if (!string.IsNullOrEmpty(Theo_X_Expr))
                cmdPcdmis.SetExpression(Theo_X_Expr, ENUM_FIELD_TYPES.THEO_X, 0);
            if (!string.IsNullOrEmpty(Theo_Y_Expr))
                cmdPcdmis.SetExpression(Theo_Y_Expr, ENUM_FIELD_TYPES.THEO_Y, 0);
            if (!string.IsNullOrEmpty(Theo_Z_Expr))
                cmdPcdmis.SetExpression(Theo_Z_Expr, ENUM_FIELD_TYPES.THEO_Z, 0);
            if (!string.IsNullOrEmpty(Meas_X_Expr))
                cmdPcdmis.SetExpression(Meas_X_Expr, ENUM_FIELD_TYPES.MEAS_X, 0);
            if (!string.IsNullOrEmpty(Meas_Y_Expr))
                cmdPcdmis.SetExpression(Meas_Y_Expr, ENUM_FIELD_TYPES.MEAS_Y, 0);
            if (!string.IsNullOrEmpty(Meas_Z_Expr))
                cmdPcdmis.SetExpression(Meas_Z_Expr, ENUM_FIELD_TYPES.MEAS_Z, 0);
            if (!string.IsNullOrEmpty(TheoDiamExpr))
                cmdPcdmis.SetExpression(TheoDiamExpr, ENUM_FIELD_TYPES.THEO_DIAM, 0);
            if (!string.IsNullOrEmpty(MeasDiamExpr))
                cmdPcdmis.SetExpression(MeasDiamExpr, ENUM_FIELD_TYPES.MEAS_DIAM, 0);
            if (TheoLength.HasValue)
                cmdPcdmis.PutText(TheoLength.GetValueOrDefault().ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            if (MeasLength.HasValue)
                cmdPcdmis.PutText(MeasLength.GetValueOrDefault().ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
            // InOutType is written unconditionally, as are both generic toggles above, because
            // enums have no unset state.
            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            return true;
        }

        /// <summary>
        /// Adds a new generic construction to the program's command list and fills it from this
        /// object.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command command = partProgram.Commands.Add(OBTYPE.GENERIC_CONSTRUCTION, true);
            // The success flag is ignored, so the new command is returned even when the type check
            // or base write failed.
            this.toPcdmisCommand(ref command);
            return command;
        }

        #endregion Pcdmis Command Methods
    }
}
