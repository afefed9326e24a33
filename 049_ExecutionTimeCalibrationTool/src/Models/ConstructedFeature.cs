/*
 * Base for constructed features: it holds the IDs of the input features, an optional construction
 * method and the user-defined-theoreticals flag. It moves these to and from a PCDLRN Command on
 * top of what Feature handles. Subclasses set ConstructedMethod before calling fromPcdmisCommand
 * so that the method can read its own fields. toPcdmisCommand writes the Feature data, then the
 * method, then the toggle, then the input IDs and expressions.
 */
using ExecutionTimeCalibrationTool.Helpers;
using ExecutionTimeCalibrationTool.Misc;
using ExecutionTimeCalibrationTool.ViewModels;
using ExecutionTimeCalibrationTool.ViewModels.Managers;
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedFeature : Feature
    {
        private bool userDefinedTheos;

        private List<string> refIds = new List<string>();

        private BaseMethod constructedMethod;

        /// <summary>
        /// Only whether it has a value matters here. When it is null and there is exactly one ref
        /// ID or expression, that entry goes to index 0; any value forces 1-based indices. The copy
        /// constructor copies it, and CompareTo ignores it.
        /// </summary>
        public bool? setMultiInputs;

        public bool UserDefinedTheos
        {
            get
            {
                return this.userDefinedTheos;
            }
            set
            {
                this.userDefinedTheos = value;
            }
        }

        public List<string> RefIds
        {
            get
            {
                return this.refIds;
            }
            set
            {
                this.refIds = value;
            }
        }

        /// <summary>
        /// Expressions that toPcdmisCommand writes into REF_ID entries; fromPcdmisCommand doesn't
        /// fill this list and CompareTo doesn't compare it.
        /// </summary>
        public List<string> RefIdsExpression
        {
            get; set;
        }

        public BaseMethod ConstructedMethod
        {
            get
            {
                return this.constructedMethod;
            }
            set
            {
                this.constructedMethod = value;
            }
        }

        public ConstructedFeature()
        {
            userDefinedTheos = false;
            refIds = new List<string>();
            RefIdsExpression = new List<string>();
            constructedMethod = null;
        }

        /// <summary>
        /// The copy gets its own RefIds and RefIdsExpression lists and a cloned method.
        /// </summary>
        public ConstructedFeature(ConstructedFeature feature) : base(feature)
        {
            this.UserDefinedTheos = feature.UserDefinedTheos;
            this.setMultiInputs = feature.setMultiInputs;
            this.RefIdsExpression = new List<string>(feature.RefIdsExpression);
            foreach (var refid in feature.RefIds)
            {
                this.RefIds.Add(refid);
            }
            if (feature.ConstructedMethod != null)
            {
                this.ConstructedMethod = feature.ConstructedMethod.Clone() as BaseMethod;
            }
        }

        public override Object Clone()
        {
            return new ConstructedFeature(this);
        }

        /// <summary>
        /// Shifts the theoretical and measured points in place by the same offset, skipping a null
        /// point. For example, a point (1, 2, 3) with offset (0.5, 0, -1) becomes (1.5, 2, 2).
        /// </summary>
        public virtual void updateWithOffset(double x, double y, double z)
        {
            if (this.TheoPoint != null)
            {
                this.TheoPoint.Point.X += x;
                this.TheoPoint.Point.Y += y;
                this.TheoPoint.Point.Z += z;
            }

            if (this.MeasPoint != null)
            {
                this.MeasPoint.Point.X += x;
                this.MeasPoint.Point.Y += y;
                this.MeasPoint.Point.Z += z;
            }
        }

        /// <summary>
        /// Returns 0 only when the Feature fields, coordinate type, points, flag, method and every
        /// ref ID match; otherwise it returns -1. Ref IDs must match in order but
        /// case-insensitively, so "pnt1" equals "PNT1".
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedFeature)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }

                var feature = obj as ConstructedFeature;
                if (this.CoordinateType != feature.CoordinateType ||
                    (this.TheoPoint != null && (this.TheoPoint as VectorPoint).CompareTo(feature.TheoPoint) != 0) ||
                    (this.MeasPoint != null && (this.MeasPoint as VectorPoint).CompareTo(feature.MeasPoint) != 0) ||
                    this.RefIds.Count != feature.RefIds.Count ||
                    this.userDefinedTheos != feature.userDefinedTheos ||
                    (this.ConstructedMethod != null && this.ConstructedMethod.CompareTo(feature.ConstructedMethod) != 0))
                {
                    return -1;
                }

                // The counts were checked as equal above, so indexing feature.RefIds can't run
                // past its end.
                for (int i = 0; i < this.RefIds.Count; i++)
                {
                    if (string.Compare(this.RefIds[i], feature.RefIds[i], true) != 0)
                    {
                        return -1;
                    }
                }

                return 0;

            }
            return -1;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }

            // Toggle value 2 means on; toPcdmisCommand writes 2 or 1 the same way.
            this.UserDefinedTheos = cmd[ENUM_FIELD_TYPES.USER_DEFINED_THEOS] == 2;

            int refIdCount = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.REF_ID);

            // Cleared first so that reading a command twice doesn't pile up IDs.
            this.RefIds.Clear();
            for (int i = 0; i < refIdCount; i++)
            {
                // REF_ID items are read 1-based, from 1 to the count, and empty entries are
                // dropped, so RefIds can end up shorter than the count.
                string refId = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, i + 1);
                if (refId != string.Empty)
                {
                    this.RefIds.Add(refId);
                }
            }

            if (this.ConstructedMethod != null)
            {
                this.ConstructedMethod.fromPcdmisCommand(cmd);
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd))
            {
                return false;
            }

            if (this.ConstructedMethod != null)
            {
                this.ConstructedMethod.toPcdmisCommand(ref cmd);
            }

            cmd.SetToggleString(this.UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.USER_DEFINED_THEOS);

            // With RefIds ["A"] and setMultiInputs null, A goes to index 0; with ["A", "B"], they
            // go to indices 1 and 2.
            for (int i = 0; i < this.RefIds.Count; i++)
            {
                //if refidcount == 1, set the id to index 0
                if (this.RefIds.Count == 1 && !this.setMultiInputs.HasValue)
                    cmd.PutText(this.RefIds[i], ENUM_FIELD_TYPES.REF_ID, i);
                else
                    cmd.PutText(this.RefIds[i], ENUM_FIELD_TYPES.REF_ID, i + 1);
            }

            // Expressions follow the same index rule as the IDs and target the same REF_ID
            // entries, after the plain IDs have been written.
            for (int i = 0;  i < this.RefIdsExpression.Count; i++)
            {
                //if refidexpcount == 1, set the id to index 0
                if (this.RefIdsExpression.Count == 1 && !this.setMultiInputs.HasValue)
                    cmd.SetExpression(this.RefIdsExpression[i], ENUM_FIELD_TYPES.REF_ID, i + 0);
                else
                    cmd.SetExpression(this.RefIdsExpression[i], ENUM_FIELD_TYPES.REF_ID, i + 1);
            }


            return true;
        }
    }
}
