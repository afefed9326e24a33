/*
 * Base for constructed features. It adds to Feature a list of referenced feature ids, a
 * user-defined-theoreticals flag and an optional construction method object. Subclasses set
 * ConstructedMethod and then call FromPcdmisCommand or ToPcdmisCommand here. These read or write
 * the reference ids around the base Feature fields and then pass the command to the method object.
 */
using PCDLRN;
using System.Collections.Generic;
using PcDmisDispatcher.Features;
using System;
namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedFeature : Feature
    {

        #region ------------- Constructors ---------

        public ConstructedFeature()
            : base()
        {
            this.userDefinedTheos = false;
            this.refIds = new List<string>();
            this.constructedMethod = null;
        }

        /// <summary>
        /// RefIds is copied element by element into the list made by the field initializer, so the
        /// copy does not share the source's list. The method object is cloned when one is present.
        /// </summary>
        public ConstructedFeature(ConstructedFeature feature)
            : base(feature)
        {
            this.UserDefinedTheos = feature.UserDefinedTheos;
            foreach (string id in feature.RefIds)
            {
                this.RefIds.Add(id);
            }
            if (feature.ConstructedMethod != null)
            {
                this.ConstructedMethod = (ConstructedMethods.BaseMethod)feature.ConstructedMethod.Clone();
            }
        }
        #endregion ---------------------------------

        #region -------------- Variables ------------
        private bool userDefinedTheos = false;
        private List<string> refIds = new List<string>();
        private ConstructedMethods.BaseMethod constructedMethod = null;
        #endregion ---- Variables -------

        #region ------------ Properties -------------

        public bool UserDefinedTheos
        {
            get { return this.userDefinedTheos; }
            set { this.userDefinedTheos = value; }
        }

        public List<string> RefIds
        {
            get { return this.refIds; }
            set { this.refIds = value; }
        }

        public ConstructedMethods.BaseMethod ConstructedMethod
        {
            get { return this.constructedMethod; }
            set { this.constructedMethod = value; }
        }
        #endregion -------------------------------


        #region ----------- Inherited Methods -------
        public override object Clone()
        {
            return new ConstructedFeature(this);
        }

        /// <summary>
        /// Shifts the theoretical and measured points by the same offset in place, skipping any
        /// null point. For example, a point at (1, 2, 3) with offset (0.5, 0, -1) becomes (1.5, 2,
        /// 2).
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
        /// Returns 0 only when the base matches and the coordinate type, points, flag, method and
        /// reference ids all agree. Ids are compared in order and without regard to case, so CIR1
        /// equals cir1, but the lists [A, B] and [B, A] differ. The count check runs first, so the
        /// index loop never reads past the other list.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedFeature)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                ConstructedFeature cir = (obj as ConstructedFeature);
                if (this.CoordinateType != cir.CoordinateType ||
                    (this.TheoPoint != null && (this.TheoPoint as Features.VectorPoint).CompareTo(cir.TheoPoint) != 0) ||
                    (this.MeasPoint != null && (this.MeasPoint as Features.VectorPoint).CompareTo(cir.MeasPoint) != 0) ||
                    this.RefIds.Count != cir.RefIds.Count || this.userDefinedTheos != cir.userDefinedTheos ||
                    this.ConstructedMethod != null && this.ConstructedMethod.CompareTo(cir.ConstructedMethod) != 0)
                {
                    return -1;
                }
                for (int i = 0; i < this.RefIds.Count; i++)
                {
                    if (string.Compare(this.RefIds[i], cir.RefIds[i], true) != 0)
                    {
                        return -1;
                    }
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
            // Toggle value 2 means true; any other value reads as false.
            this.UserDefinedTheos = (cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_USE_USER_THEO_ENUM_PROMPT, 0) == 2);
            int cnt = 0;
            // Reference texts are read at 1-based positions 1 through the count, and empty entries
            // are dropped, so RefIds can end up shorter than the count.
            int contCnt = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.FIELD_FORM_FEATURES);
            this.RefIds.Clear();

            for (cnt = 0; cnt < contCnt; cnt++)
            {
                string id = cmd.GetText(ENUM_FIELD_TYPES.FIELD_FORM_FEATURES, cnt + 1);
                if (id != string.Empty)
                {
                    this.RefIds.Add(id);
                }
            }
            if (this.ConstructedMethod != null)
            {
                this.ConstructedMethod.FromPcdmisCommand(cmd);
            }
            return true;
        }

        /// <summary>
        /// Names are written before the base fields. A single reference goes to position 0, while
        /// two or more go to positions 1 through n; for example, three references land at 1, 2 and
        /// 3. Each id is passed through GetCommandNameByCommandId before it is written.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            for (int i = 0; i < this.RefIds.Count; i++)
            {
                string name = GetCommandNameByCommandId(this.RefIds[i]);
                if (this.RefIds.Count == 1)
                {
                    cmd.PutText(name, ENUM_FIELD_TYPES.FIELD_FORM_FEATURES, i);
                }
                else
                {
                    cmd.PutText(name, ENUM_FIELD_TYPES.FIELD_FORM_FEATURES, i + 1);
                }
            }
            if (!base.ToPcdmisCommand(ref cmd))
            {
                return false;
            }
            // The method object writes its own fields last, and only after the base writer has
            // succeeded.
            if (this.ConstructedMethod != null)
            {
                this.ConstructedMethod.ToPcdmisCommand(ref cmd);
            }

            return true;
        }
        #endregion --- Inherited Methods -------
    }
}
