using CruiserToPcDMis.Core;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.Probes
{
    public class SetActiveTip : ProbeParameter
    {

        public IVector TipVector { get; set; }
        public double Angle { get; set; }

        public double? AValue { get; set; }
        public double? BValue { get; set; }
        public double? CValue { get; set; }

        private string A { get; set; }

        private string B { get; set; }
        private string C { get; set; }

        public double Diameter { get; set; }
        public string ProbeName { get; set; }

        public string Name { get; set; }

        public StarTipEnum StarTipID { get; set; }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.FP_ADDTIP };

        public SetActiveTip()
        {
            // A tip defaults to pointing along +Z with no rotation.
            TipVector = new Vector(0, 0, 1);
            Angle = 0.0;
        }

        /// <summary>
        /// This constructor leaves TipVector null, so Clone and CompareTo need it set before use.
        /// </summary>
        public SetActiveTip(double? a, double? b, double? c)
        {
            SetAngles(a, b, c);
            StarTipID = StarTipEnum.STARTIP_1;
            Diameter = 0.1;
        }

        public void SetAngles(double? a, double? b, double? c)
        {
            var Default = "0";
            this.AValue = a;
            this.BValue = b;
            this.CValue = c;
            // Builds name suffixes such as "A90", "B-180" or "C45". A missing A or B becomes "0",
            // while a missing C is left out. The numbers use the current culture's formatting.
            A = a.HasValue ? "A" + a.ToString() : "A"+Default;

            B = b.HasValue ? "B" + b.ToString() : "B" + Default;

            C = c.HasValue ? "C" + c.ToString() : "";
        }


        public SetActiveTip(Command cmd)
        {
            TipVector = new Vector(0, 0, 1);
            this.FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Indexable heads get a short name plus angle suffixes, for example "T1A90B180". Other
        /// heads get "TIP1" with no suffixes. For an ID outside T1 to T5, Name keeps its previous
        /// value.
        /// </summary>
        public void FormatTipName(bool isIndexableHead = true)
        {
            if (StarTipID == StarTipEnum.STARTIP_1)
            {
                Name = isIndexableHead ? "T1" : "TIP1";
            }
            else if (StarTipID == StarTipEnum.STARTIP_2)
            {
                Name = isIndexableHead ? "T2" : "TIP2";
            }
            else if (StarTipID == StarTipEnum.STARTIP_3)
            {
                Name = isIndexableHead ? "T3" : "TIP3";
            }
            else if (StarTipID == StarTipEnum.STARTIP_4)
            {
                Name = isIndexableHead ? "T4" : "TIP4";
            }
            else if (StarTipID == StarTipEnum.STARTIP_5)
            {
                Name = isIndexableHead ? "T5" : "TIP5";
            }
            
            if (isIndexableHead)
            {
                Name = Name + A + B + C;
            }
      
        }

        public override object Clone()
        {
            // The copy keeps only the vector, the angle and the name; angles, diameter and star
            // tip id are not carried over.
            return new SetActiveTip() { TipVector = (TipVector as Vector).Clone() as Vector, Angle = Angle, Name = Name };
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;

            var cmd = (Command)partProgram.Commands.Add(OBTYPE.FP_ADDTIP, true);
            if (cmd != null)
            {
                this.ToPcdmisCommand(ref cmd);
            }

            return cmd;
        }

        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }

        /// <summary>
        /// Maps a tip direction to a star tip: +Z to T1, -X to T2, -Y to T3, +X to T4 and +Y to T5.
        /// Any other vector leaves StarTipID as it was.
        /// </summary>
        public void SetStarTipIndex(Vector vector)
        {
            Vector presetVec = new Vector(0, 0, 1);

            Vector tip1VecTmp = new Vector(-1, 0, 0);

            Vector tip2VecTmp = new Vector(0, -1, 0);
            Vector tip3VecTmp = new Vector(1, 0, 0);
            Vector tip4VecTmp = new Vector(0, 1, 0);

            if (vector.CompareTo(presetVec) == 0)
            {
                this.StarTipID = StarTipEnum.STARTIP_1;
            }
            else if (vector.CompareTo(tip1VecTmp) == 0)
            {
                this.StarTipID = StarTipEnum.STARTIP_2;
            }
            else if (vector.CompareTo(tip2VecTmp) == 0)
            {
                this.StarTipID = StarTipEnum.STARTIP_3;
            }
            else if (vector.CompareTo(tip3VecTmp) == 0)
            {
                this.StarTipID = StarTipEnum.STARTIP_4;
            }
            else if (vector.CompareTo(tip4VecTmp) == 0)
            {
                this.StarTipID = StarTipEnum.STARTIP_5;
            }
        }

        public void SetStarTipIndex(uint tipId)
        {
            if (tipId == 1)
            {
                this.StarTipID = StarTipEnum.STARTIP_1;
            }
            else if (tipId == 2)
            {
                this.StarTipID = StarTipEnum.STARTIP_2;
            }
            else if (tipId == 3)
            {
                this.StarTipID = StarTipEnum.STARTIP_3;
            }
            else if (tipId == 4)
            {
                this.StarTipID = StarTipEnum.STARTIP_4;
            }
            else if (tipId == 5)
            {
                this.StarTipID = StarTipEnum.STARTIP_5;
            }
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.FP_ADDTIP)
            {
                return false;
            }

            try
            {
                Name = cmd.GetText(ENUM_FIELD_TYPES.TYPE_STRING, 0);

                // All numeric fields are parsed with the invariant culture; any parse failure
                // makes the whole read return false.
                TipVector.I = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_I, 0), CultureInfo.InvariantCulture);
                TipVector.J = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_J, 0), CultureInfo.InvariantCulture);
                TipVector.K = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.TIP_K, 0), CultureInfo.InvariantCulture);

                Angle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.A_ROTATION, 0), CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Only the tip name is written to the command; the vector and angle are not
                // written.
                cmd.PutText(Name, ENUM_FIELD_TYPES.TYPE_STRING, 0);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is SetActiveTip comp))
            {
                throw new NotSupportedException();
            }

            if ((this.TipVector as Vector)?.CompareTo(comp.TipVector) != 0 ||
                Math.Abs(this.Angle - comp.Angle) > epsilon ||
                this.Name.CompareTo(comp.Name) != 0)
            {
                return -1;
            }

            return 0;
        }

        public bool CompareAngles(double? a, double? b, double? c)
        {
            // A null argument acts as a wildcard, and only the angles that were supplied must
            // match exactly.
            if ((a.HasValue && !object.Equals(this.AValue, a)) ||
                (b.HasValue && !object.Equals(this.BValue, b)) ||
                (c.HasValue && !object.Equals(this.CValue, c)))
                return false;
            return true;
        }
    }


    /// <summary>
    /// Works out the tip direction and the rotation about it for an A/B head position; C is stored
    /// but not used in the calculation.
    /// </summary>
    class TipChangeMath
    {
        double[] axisInMacAtA0B0;
        double[] axisInMacAtA90B180;
        public IVector TipVector { get; set; }
        public double Angle { get; set; }

        double A;
        double B;
        double C;


        public TipChangeMath(double? a, double? b, double? c)
        {
            A = 0;
            B = 0;
            C = 0;
            if(a.HasValue)
            {
                A = a.Value;
            }
            if (b.HasValue)
            {
                B = b.Value;
            }
            if (c.HasValue)
            {
                C = c.Value;
            }

            SetProbeHeadOrientationVectors();
        }

        private void SetProbeHeadOrientationVectors()
        {
            axisInMacAtA0B0 = new double[3];
            axisInMacAtA0B0[0] = 0;
            axisInMacAtA0B0[1] = 0;
            axisInMacAtA0B0[2] = -1;

            axisInMacAtA90B180 = new double[3];
            axisInMacAtA90B180[0] = 0;
            axisInMacAtA90B180[1] = 1;
            axisInMacAtA90B180[2] = 0;
            
        }

        public void DoMath()
        {
            double[] axis = new double[] { 0, 1, 0 };
            double ang = Transform.DegToRad(A);
            Transform TF = new Transform();

            TF.EvaluateRotAroundAxis(axis, ang);

            double[] axisB = new double[] { 0, 0, -1 };
            double angB = Transform.DegToRad(B);
            Transform TB = new Transform();
            TB.EvaluateRotAroundAxis(axisB, angB);
            Transform TTip = Transform.Multiply(TB, TF);

            Transform T1 = new Transform();
            // Turns the A90B180 reference axis through 180 degrees about the A0B0 axis before
            // building the head-to-machine frame.
            T1.EvaluateRotAroundAxis(axisInMacAtA0B0, Math.PI);
            double[] axisInMacAtA90B180_TurnedUpsideDowm = T1.MultiplyVect(axisInMacAtA90B180);
            Transform T2 = new Transform();
            T2.Evaluate(axisInMacAtA0B0, axisInMacAtA90B180_TurnedUpsideDowm);

            // The tip direction is the negated third row of the combined rotation, and the negated
            // second row gives the reference used for Angle.
            Transform TMacInA0B0 = Transform.Trn(Transform.Trn(T2).Multiply(TTip));

            double[] vect_AB = new double[] { -TMacInA0B0._ROT[2, 0], -TMacInA0B0._ROT[2, 1], -TMacInA0B0._ROT[2, 2] };

            TipVector = new Vector(vect_AB[0], vect_AB[1], vect_AB[2]);

            double[] vect_A_in_T1 = new double[] { TipVector.I, TipVector.J, TipVector.K };
            double[] tmp_ABC = new double[3];
            Transform ABCToT1 = new Transform(vect_A_in_T1, tmp_ABC);
            double[] vect_B_in_T1 = new double[] { -TMacInA0B0._ROT[1, 0], -TMacInA0B0._ROT[1, 1], -TMacInA0B0._ROT[1, 2] };
            double[] vect_B_in_ABCTip = new double[3];
            ABCToT1.aaforw(1, vect_B_in_T1, vect_B_in_ABCTip);
            // Angle is the rotation of the B reference direction about the tip axis, converted to
            // degrees.
            Angle= Transform.RadToDeg(Transform.atan3(vect_B_in_ABCTip[0], vect_B_in_ABCTip[1],false));
        }
    }

}
