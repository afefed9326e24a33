/*
 * Converts probe tip orientations between comma-separated angle text, A/B head angles and unit
 * direction vectors. ToPcdmisTipAngle parses text into a TipAngle. GetProperAngleForInputVector
 * derives A/B from a vector, and GetProperAngleForInputAngle takes a TipAngle directly. Both snap
 * the angles to the head's increments and limits in ConvertToProperAngle, giving an "A..B.."
 * string, or empty when no reachable pair exists. ConvertToVector goes the other way, from A/B
 * back to a vector.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using System;
using System.Linq;

namespace CalypsoConverter.Services
{
    public static class TipAngleConverter
    {
        /// <summary>
        /// Returns a default TipAngle when the text is null or empty, does not split into exactly
        /// two parts, throws while parsing, or holds an angle outside -180..180. Otherwise AngleA
        /// takes the second value and AngleB is 90 minus the first. For example, "30,45" gives A45,
        /// B60 and name T1A45B60, while "-100,10" gives B 190, wrapped to -170.
        /// </summary>
        public static TipAngle ToPcdmisTipAngle(this string angStr, char token = ',')
        {
            TipAngle tipAngle = new TipAngle();
            if(string.IsNullOrEmpty(angStr))
            {
                return tipAngle;
            }
            try
            {
                var angList = angStr.Split(token);
                if(angList.Length != 2)
                {
                    return tipAngle;
                }
                var vSplit = angList.Select(item => item.Trim().ToDouble()).ToList();
                if(vSplit.Count != 2)
                {
                    return tipAngle;
                }

                var angle1 = vSplit[0];
                var angle2 = vSplit[1];
                if (angle1 >= -180 && angle1 <= 180 && angle2 >= -180 && angle2 <= 180)
                {
                    tipAngle.AngleA = angle2;
                    tipAngle.AngleB = 90 - angle1;
                    tipAngle.AngleB = MapAngle180(tipAngle.AngleB);
                    tipAngle.AngleName = "T1A" + tipAngle.AngleA.ToString() + "B" + tipAngle.AngleB.ToString();
                }
            }
            catch (Exception)
            {

            }
            return tipAngle;

        }

        /// <summary>
        /// Subtracts 360 only once and only above 180, so values below -180 pass through unchanged.
        /// </summary>
        public static double MapAngle180(double angleIn)
        {
            double angOut = angleIn;
            if (angleIn > 180)
            {
                angOut = angleIn - 360;
            }
            return angOut;
        }

        public static string GetProperAngleForInputVector(ProbeHeadPara probeInfo,Vector tipVector)
        {
            tipVector.Normalize();
            double angleA;
            // A is the tilt from +Z, signed by J. When K is near zero the tip lies flat and A is
            // ±90; for example, (0,1,0) gives A 90.
            if (Math.Abs(tipVector.K) > Util.Epsilon)
            {
                double templength = Math.Sqrt(tipVector.I * tipVector.I + tipVector.J * tipVector.J);
                angleA = RadToDeg(Math.Atan2((tipVector.J >= 0 ? templength : -1.0 * templength), tipVector.K));
            }
            else
            {
                angleA = (tipVector.J >= 0 ? 90 : -90);
            }

            double angleB;
            // B is the spin about Z. A negative A points the tip the other way, so B is turned by
            // 180 to describe the same direction. With J near zero, B is 0 for a vertical tip, or
            // ±90 from the sign of I.
            if (Math.Abs(tipVector.J) > Util.Epsilon)
            {
                angleB = RadToDeg(Math.Atan2(-tipVector.I, tipVector.J));
                if (angleA < 0)
                {
                    angleB = (angleB > 0 ? (angleB - 180) : (angleB + 180));
                }
            }
            else
            {
                if (Math.Abs(angleA) < Util.Epsilon)
                {
                    angleB = 0;
                }
                else
                {
                    angleB = ((tipVector.I > 0) == (angleA >= 0) ? -90 : 90);
                }
            }

            return ConvertToProperAngle(angleA, angleB, probeInfo);
        }
        public static string GetProperAngleForInputAngle(ProbeHeadPara probeInfo,TipAngle tipAngle)
        {
            return ConvertToProperAngle(tipAngle.AngleA, tipAngle.AngleB, probeInfo);
        }

        /// <summary>
        /// Rotates +Z about X by -A and then about Z by B, reversing the vector-to-angle path; A
        /// 90, B 0 gives (0,1,0).
        /// </summary>
        public static Vector ConvertToVector(TipAngle tipAngle)
        {
            Vector tipvecInit = new Vector(0, 0, 1);
            Vector tipvecA = new Vector();

            double radA = DegToRad(-tipAngle.AngleA);
            tipvecA.I = tipvecInit.I;
            tipvecA.J = Math.Cos(radA) * tipvecInit.J - Math.Sin(radA) * tipvecInit.K;
            tipvecA.K = Math.Sin(radA) * tipvecInit.J + Math.Cos(radA) * tipvecInit.K;

            Vector tipvecRes = new Vector();
            double radB = DegToRad(tipAngle.AngleB);
            tipvecRes.I = Math.Cos(radB) * tipvecA.I - Math.Sin(radB) * tipvecA.J;
            tipvecRes.J = Math.Sin(radB) * tipvecA.I + Math.Cos(radB) * tipvecA.J;
            tipvecRes.K = tipvecA.K;
            tipvecRes.Normalize();
            return tipvecRes;
        }

        private static double DegToRad(this double angleIn)
        {
            return angleIn * Math.PI / 180;
        }
        private static double RadToDeg(this double radianIn)
        {
            return radianIn * 180 / Math.PI;
        }

        private static string ConvertToProperAngle(double angleAIn,double angleBIn,ProbeHeadPara probeInfo)
        {
            string strAngle;
            // Math.Round here rounds halves to even; for example, with increment 7.5, A 44 becomes
            // 45.
            double newAngleA = Math.Round(angleAIn / probeInfo.incrementA, 0) * probeInfo.incrementA;
            double newAngleB = Math.Round(angleBIn / probeInfo.incrementB, 0) * probeInfo.incrementB;

            if (newAngleA <= probeInfo.maxAAngle && newAngleA >= probeInfo.minAAngle)
            {
                if (newAngleB <= probeInfo.maxBAngle && newAngleB >= probeInfo.minBAngle)
                {
                    strAngle = getABString(newAngleA, newAngleB);
                }
                else
                {
                    double tAngleB2 = mapRightAngle(newAngleB, probeInfo.minBAngle, probeInfo.maxBAngle);
                    if (tAngleB2 <= probeInfo.maxBAngle && tAngleB2 >= probeInfo.minBAngle)
                    {
                        strAngle = getABString(newAngleA, tAngleB2);
                    }
                    else
                    {
                        strAngle = string.Empty;// invalide angle
                    }
                }
            }
            else
            {
                // An unreachable A is retried as -A with B turned by 180, which is the same tip
                // direction. For example, with A limited to 0..90 and B to -180..180, A -30 B 60
                // becomes A30B120.
                double tAngleA = -newAngleA;
                if (tAngleA <= probeInfo.maxAAngle && tAngleA >= probeInfo.minAAngle)
                {

                    double tAngleB = mapRightAngle(newAngleB + 180, probeInfo.minBAngle, probeInfo.maxBAngle);
                    if (tAngleB <= probeInfo.maxBAngle && tAngleB >= probeInfo.minBAngle)
                    {
                        strAngle = getABString(tAngleA, tAngleB);
                    }
                    else
                    {
                        strAngle = string.Empty;// invalide angle
                    }
                }
                else
                {
                    strAngle = string.Empty;// invalide angle
                }
            }
            return strAngle;
        }

        private static string getABString(double angleA, double angleB)
        {
            return "A" + angleA.ToString() + "B" + angleB.ToString(); ;
        }
        /// <summary>
        /// Shifts by a single turn of 360 toward the range. The caller rechecks the result, since
        /// one shift may still fall outside it.
        /// </summary>
        private static double mapRightAngle(double angleIn, double minAnlge, double maxAngle)
        {
            double angOut;
            if (angleIn < minAnlge)
            {
                angOut = angleIn + 360;
            }
            else if (angleIn > maxAngle)
            {
                angOut = angleIn - 360;
            }
            else
            {
                angOut = angleIn;
            }
            return angOut;
        }
    }
}
