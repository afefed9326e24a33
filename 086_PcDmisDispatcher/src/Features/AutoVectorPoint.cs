/*
 * Maps a normal-vector feature to and from a PCDLRN command. FromPcdmisCommand reads the base
 * feature data, then the three update-vector components from numbered text fields, then lets the
 * selected strategy read its own part. ToPcdmisCommand writes in the same order. CreateCommand
 * adds a new command to a part program and fills it through ToPcdmisCommand, while CompareTo and
 * Clone give field-by-field equality and deep copies built on the base class.
 */
using System;
using System.Globalization;

namespace PcDmisDispatcher.Features
{
    public class AutoVectorPoint : AutoFeature
    {
        /// <summary>
        /// Field identifiers, given as raw numbers, under which the I, J and K components of the
        /// update vector are stored as text on the command.
        /// </summary>
        private const PCDLRN.ENUM_FIELD_TYPES UpdateVectorIField = (PCDLRN.ENUM_FIELD_TYPES)127;
        private const PCDLRN.ENUM_FIELD_TYPES UpdateVectorJField = (PCDLRN.ENUM_FIELD_TYPES)128;
        private const PCDLRN.ENUM_FIELD_TYPES UpdateVectorKField = (PCDLRN.ENUM_FIELD_TYPES)129;

        private Interfaces.IVector updateVector;
        public Interfaces.IVector UpdateVector
        {
            get { return updateVector; }
            set { updateVector = value; }
        }

        /// <summary>
        /// A new list is built on every read, so a caller that changes it does not alter what later
        /// callers see.
        /// </summary>
        public override System.Collections.Generic.List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new System.Collections.Generic.List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.OB_NORMAL_VECTOR }; }
        }

        public AutoVectorPoint()
        {
            updateVector = new Vector();
        }

        /// <summary>
        /// updateVector must exist before FromPcdmisCommand runs, because that method assigns its
        /// components. The conversion result is not kept, so a command of another type leaves the
        /// vector as constructed.
        /// </summary>
        public AutoVectorPoint(PCDLRN.Command cmd)
        {
            updateVector = new Vector();
            this.FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The source's UpdateVector must be a Vector. It is cloned, so the two objects never share
        /// one vector.
        /// </summary>
        public AutoVectorPoint(AutoVectorPoint inputVectorPoint) : base(inputVectorPoint)
        {
            updateVector = ((inputVectorPoint.UpdateVector as Vector).Clone()) as Vector;
        }

        /// <summary>
        /// Returns false without touching this object when the command type differs. After the base
        /// read succeeds, each component is parsed with the invariant culture, so "0.5" parses the
        /// same under any locale. Any exception yields false, and components assigned before it
        /// stay assigned.
        /// </summary>
        public override bool FromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {


            if (cmdPcdmis.Type != PCDLRN.OBTYPE.OB_NORMAL_VECTOR)
                return false;
            try
            {
                if (!base.FromPcdmisCommand(cmdPcdmis))
                    return false;

                UpdateVector.I = System.Convert.ToDouble(cmdPcdmis.GetText(UpdateVectorIField, 0), CultureInfo.InvariantCulture);
                UpdateVector.J = System.Convert.ToDouble(cmdPcdmis.GetText(UpdateVectorJField, 0), CultureInfo.InvariantCulture);
                UpdateVector.K = System.Convert.ToDouble(cmdPcdmis.GetText(UpdateVectorKField, 0), CultureInfo.InvariantCulture);

                // Runs only when a strategy is selected, and its outcome does not change the
                // return value.
                this.SelectedStrategy?.FromPcdmisCommand(cmdPcdmis);
            }
            catch (Exception e)
            {
                return false;
            }

            return true;

        }

        /// <summary>
        /// Only an exception makes this return false. If the base write reports false, the vector
        /// and strategy fields are left unwritten and true is still returned.
        /// </summary>
        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            try
            {
                if (base.ToPcdmisCommand(ref cmdPcdmis))
                {


                    cmdPcdmis.PutText(UpdateVector.I.ToString(CultureInfo.InvariantCulture), UpdateVectorIField, 0);
                    cmdPcdmis.PutText(UpdateVector.J.ToString(CultureInfo.InvariantCulture), UpdateVectorJField, 0);
                    cmdPcdmis.PutText(UpdateVector.K.ToString(CultureInfo.InvariantCulture), UpdateVectorKField, 0);

                    this.SelectedStrategy?.ToPcdmisCommand(ref cmdPcdmis);

                }

            }
            catch (Exception e)
            {
                return false;
            }


            return true;
        }


        /// <summary>
        /// Compares this auto vector point to another object.
        /// </summary>
        /// <param name="obj">object to compare with</param>
        /// <returns>0 if equal and -1 if not.</returns>
        public override int CompareTo(object obj)
        {
            // Reports only equality: 0 when the base fields and the update vector both match, -1
            // otherwise, including for null or another type.
            if (!(obj is AutoVectorPoint))
            {
                return -1;
            }
            AutoVectorPoint feat = obj as AutoVectorPoint;
            if (base.CompareTo(obj as AutoFeature) != 0 || (updateVector as Vector).CompareTo(feat.UpdateVector) != 0)
            {
                return -1;
            }
            return 0;


        }

        /// <summary>
        /// Shifts this object by the x, y, z offset before comparing and shifts it back afterwards.
        /// </summary>
        public override int CompareWithPatternTo(object obj,double x, double y, double z)
        {
            // The finally block applies the opposite offset, so this object is restored even when
            // CompareTo throws. With x = 1 the object is compared shifted by +1 and then moved
            // back by -1.
            updateWithOffset(x, y, z);
            try
            {
                return this.CompareTo(obj);
            }
            finally
            {
                updateWithOffset(-x, -y, -z);
            }

        }

        /// <summary>
        /// Creates the PCDMIS command given underlying part program object
        /// </summary>
        /// <param name="partProgram">under which the command to be created</param>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The type passed to Add is the negated value of OB_NORMAL_VECTOR. A null from Add is
            // returned as null; otherwise the command is returned whatever ToPcdmisCommand
            // reports.
            PCDLRN.Command newCommand = partProgram.Commands.Add((PCDLRN.OBTYPE)(-(int)PCDLRN.OBTYPE.OB_NORMAL_VECTOR), true);
            if (newCommand != null)
            {
                ToPcdmisCommand(ref newCommand);
                return newCommand;
            }
            return null;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram _partProgram,System.Collections.Generic.Dictionary<string, PCDLRN.Command> _pcDmisToCruiserIdsMap)
        {

            // The map is stored on this object before the command is built and remains there after
            // the call.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;

            return CreateCommand(_partProgram);
        }


        /// <summary>
        /// deep copy of AutoFeature object
        /// </summary>
        public override object Clone()
        {
            // Deep copy through the copy constructor, which also clones the update vector.
            return new AutoVectorPoint(this);
        }
    }
}
