using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class represents a constructed feature. 
    /// </summary>
    /// <remarks>
    /// A constructed feature is constructed from one or more regular
    /// features.
    /// </remarks>
    public class ConstructedFeature : Feature
    {
        /// <summary>
        /// Stored as a bool but written to and read from the command toggle as 1 for false and 2
        /// for true.
        /// </summary>
        private bool userDefinedTheos;

        /// <summary>
        /// Gets and sets whether user defined theos option is true.
        /// </summary>
        public bool UserDefinedTheos
        {
            get
            {
                return userDefinedTheos;
            }
            set
            {
                userDefinedTheos = value;
            }
        }

        /// <summary>
        /// Gets named-feature reference's IDs
        /// </summary>
        public List<string> RefIds
        {
            get
            {
                return refIds;
            }
            set
            {
                refIds = value;
            }
        }

        /// <summary>
        /// Gets or sets list of expressions for RefFeatures.
        /// </summary>
        public List<string> RefIdsExpression { get; set; }

        /// <summary>
        /// Gets constructed method.
        /// </summary>
        public BaseMethod ConstructedMethod
        {
            get
            {
                return constructedMethod;
            }
            set
            {
                constructedMethod = value;
            }
        }

        private List<string> refIds = new List<string>();
        private BaseMethod constructedMethod;
        /// <summary>
        /// Null means single-input mode: with exactly one reference it is written at index 0; any
        /// value, true or false, forces 1-based indexing.
        /// </summary>
        public bool? setMultiInputs;

        /// <summary>
        /// default constructor.
        /// </summary>
        public ConstructedFeature()
        {
            userDefinedTheos = false;
            refIds = new List<string>();
            // RefIdsExpression is set here and in the copy constructor; other constructors leave
            // it to this default.
            RefIdsExpression = new List<string>();
            constructedMethod = null;
        }

        /// <summary>
        /// copy constructor.
        /// </summary>
        /// <param name="feature">a constructed feature</param>
        public ConstructedFeature(ConstructedFeature feature)
            : base(feature)
        {
            UserDefinedTheos = feature.UserDefinedTheos;
            setMultiInputs = feature.setMultiInputs;
            // Copies the ID strings into a new list so the copy and the source do not share the
            // same List.
            foreach (string id in feature.RefIds)
                RefIds.Add(id);
            // A null source list becomes empty, so toPcdmisCommand can iterate it without a null
            // check.
            RefIdsExpression = feature.RefIdsExpression != null ? new List<string>(feature.RefIdsExpression) : new List<string>();
            if (feature.ConstructedMethod != null)
                ConstructedMethod = feature.ConstructedMethod.Clone() as BaseMethod;
        }

        /// <summary>
        /// Clones self.
        /// </summary>
        /// <returns>an object of constructed-feature type</returns>
        public override object Clone()
        {
            return new ConstructedFeature(this);
        }

        /// <summary>
        /// Updates self with the offsets given.
        /// </summary>
        /// <param name="x">an offset in x-direction</param>
        /// <param name="y">an offset in y-direction</param>
        /// <param name="z">an offset in z-direction</param>
        public virtual void updateWithOffset(double x, double y, double z)
        {
            if (TheoPoint != null)
            {
                TheoPoint.Point.X += x;
                TheoPoint.Point.Y += y;
                TheoPoint.Point.Z += z;
            }
            if (MeasPoint != null)
            {
                MeasPoint.Point.X += x;
                MeasPoint.Point.Y += y;
                MeasPoint.Point.Z += z;
            }
        }

        /// <summary>
        /// Compares the object against another object of same type.
        /// </summary>
        /// <param name="obj">another object of same type</param>
        /// <returns>a number indicating the result of comparison</returns>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedFeature)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedFeature cons = obj as ConstructedFeature;
                // A null point or method on this side skips that check, so this comparison is not
                // symmetric; the reference count is checked before the loop so indexing
                // cons.RefIds cannot go out of range.
                if (CoordinateType != cons.CoordinateType || TheoPoint != null && (TheoPoint as VectorPoint).CompareTo(cons.TheoPoint) != 0 ||
                    MeasPoint != null && (MeasPoint as VectorPoint).CompareTo(cons.MeasPoint) != 0 || RefIds.Count != cons.RefIds.Count ||
                    userDefinedTheos != cons.userDefinedTheos || ConstructedMethod != null && ConstructedMethod.CompareTo(cons.ConstructedMethod) != 0)
                    return -1;

                for (int i = 0; i < RefIds.Count; i++)
                {
                    // Reference IDs match case-insensitively and in order.
                    if (string.Compare(RefIds[i], cons.RefIds[i], true) != 0)
                        return -1;
                }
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
            if (!base.fromPcdmisCommand(cmd))
                return false;

            UserDefinedTheos = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0) == 2;
            int i = 0;
            // Reference IDs are read from index 1 up to count, while an empty ID is skipped, so
            // RefIds may end up shorter than count.
            int count = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.REF_ID);
            RefIds.Clear();
            for (i = 0; i < count; i++)
            {
                string id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, (i + 1));
                if (id != string.Empty)
                    RefIds.Add(id);
            }
            // Runs after RefIds is filled; a subclass must set ConstructedMethod before calling
            // this for the method to be read.
            if (ConstructedMethod != null)
                ConstructedMethod.fromPcdmisCommand(cmd);
            return true;
        }

        /// <summary>
        /// This method populates a PC-DMIS command.
        /// </summary>
        /// <param name="cmd">a PC-DMIS command</param>
        /// <returns>a boolean indicating whether the population was successful</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd))
                return false;
            if (ConstructedMethod != null)
                ConstructedMethod.toPcdmisCommand(ref cmd);
            cmd.SetToggleString(UserDefinedTheos == false ? 1 : 2, PCDLRN.ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0);
            for (int i = 0; i < RefIds.Count; i++)
            {
                // Example: one ID and setMultiInputs null writes to index 0; two IDs write to
                // indexes 1 and 2.
                if (RefIds.Count == 1 && !setMultiInputs.HasValue)
                    cmd.PutText(RefIds[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i);
                else
                    cmd.PutText(RefIds[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
            }
            // Expressions are written after the plain IDs, so an expression at the same index is
            // applied last.
            for (int i = 0; i < RefIdsExpression.Count; i++)
            {
                if (RefIdsExpression.Count == 1 && !setMultiInputs.HasValue)
                    cmd.SetExpression(RefIdsExpression[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i);
                else
                    cmd.SetExpression(RefIdsExpression[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
            }
            return true;
        }
    }
}
