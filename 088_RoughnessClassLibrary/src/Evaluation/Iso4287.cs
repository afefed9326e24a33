/*
 * Derives primary, waviness and roughness profiles from a measured profile and evaluates each with
 * ISO4287Functions. It also provides thin wrappers for material-ratio and cutting-depth queries.
 * The private helpers form a chain: CalculatePProfile removes polynomial form and applies the
 * optional lambdaS filter, and CalculateIntermediateWrkProfile subtracts the optional lambdaF
 * form. The lambdaC filter then yields the waviness, with roughness as the remainder. Each public
 * Evaluate method checks spacing and length first and returns a default Iso4287Result on failure,
 * whose profile is null. The R and W paths rebuild the chain from the raw data independently.
 */
using System.Collections.Generic;
using System.Linq;
using CLRRoughnessClassLibrary;

namespace RoughnessClassLibrary.Evaluation
{
    public struct Iso4287Result
    {
        /// <summary>
        /// Stays at its default when the evaluator rejects the input.
        /// </summary>
        public STRISO4287CLR iso4287Result;
        /// <summary>
        /// Holds whichever profile was evaluated: roughness, waviness or primary.
        /// </summary>
        public List<double> profile;
    }

    public static class Iso4287RoughnessEvaluation
    {
        /// <summary>
        /// Same primary step as in the ISO 13565 path. With lambdaS &lt;= 0, the output is the
        /// form-removed list itself.
        /// </summary>
        static void CalculatePProfile(RoughnessParameters evaluationSettings, List<double> rawProfile, ref List<double> prm4287Profile)
        {
            int nempty = rawProfile.Count;

            //Remove polynomial form from the empty movement
            rawProfile = EvaluationUtilities.removePolynomialFormFromEquispacedData(rawProfile, evaluationSettings.pointDistance, evaluationSettings.polynomialDegree);

            if (evaluationSettings.lambdaS > 0)
            {
                Filters filtInstance = new Filters();

                if (evaluationSettings.useRobustS)
                {
                    filtInstance.gauss_31_1_robust_open(rawProfile, ref prm4287Profile, evaluationSettings.pointDistance, evaluationSettings.lambdaS);
                }
                else
                {
                    filtInstance.gauss_31_1_linear_open(rawProfile, ref prm4287Profile, evaluationSettings.pointDistance, evaluationSettings.lambdaS);
                }
            }
            else
            {
                prm4287Profile = rawProfile;
            }
        }

        /// <summary>
        /// With lambdaF &gt; 0, the result is primary minus its lambdaF-filtered form, point by
        /// point. Otherwise wrkProfile simply aliases the primary list.
        /// </summary>
        static void CalculateIntermediateWrkProfile(RoughnessParameters evaluationSettings, List<double> rawProfile, 
                                                                          ref List<double> wrkProfile)
        {
            int nempty = rawProfile.Count;

            List<double> PrmProfile = new List<double>();
            CalculatePProfile(evaluationSettings, rawProfile, ref PrmProfile);

            List<double> filteredForm = new List<double>();

            if (evaluationSettings.lambdaF > 0)
            {
                Filters filtInstance = new Filters();

                if (evaluationSettings.useRobustF)
                {
                    filtInstance.gauss_31_1_robust_open(PrmProfile, ref filteredForm, evaluationSettings.pointDistance, evaluationSettings.lambdaF);
                }
                else
                {
                    filtInstance.gauss_31_1_linear_open(PrmProfile, ref filteredForm, evaluationSettings.pointDistance, evaluationSettings.lambdaF);
                }

                wrkProfile.Clear();

                // Relies on filteredForm having at least nempty points.
                for (int i = 0; i < nempty; i++)
                {
                    wrkProfile.Add(PrmProfile[i] - filteredForm[i]);
                }
            }
            else
            {
                wrkProfile = PrmProfile;
            }
        }

        /// <summary>
        /// The waviness is the lambdaC filter output of the intermediate profile. Unlike the ISO
        /// 13565 path, the non-robust branch here uses gauss_31_1_linear_open.
        /// </summary>
        static void CalculateWProfile(RoughnessParameters evaluationSettings, List<double> rawProfile,
                                      ref List<double> wav4287Profile)
        {
            int nempty = rawProfile.Count;

            List<double> wrkProfile = new List<double>();
            CalculateIntermediateWrkProfile(evaluationSettings, rawProfile, ref wrkProfile);

            Filters filtInstance = new Filters();

            if (evaluationSettings.useRobustC4287)
            {
                filtInstance.gauss_31_1_robust_open(wrkProfile, ref wav4287Profile, evaluationSettings.pointDistance, evaluationSettings.lambdaC);
            }
            else
            {
                filtInstance.gauss_31_1_linear_open(wrkProfile, ref wav4287Profile, evaluationSettings.pointDistance, evaluationSettings.lambdaC);
            }
        }

        /// <summary>
        /// Recomputes the intermediate profile and its lambdaC filter output instead of calling
        /// CalculateWProfile, then subtracts one from the other.
        /// </summary>
        static void CalculateRProfile(RoughnessParameters evaluationSettings, List<double> rawProfile,
                                      ref List<double> rgh4287Profile)
        {
            int nempty = rawProfile.Count;

            List<double> fillProfile = new List<double>();
            CalculateIntermediateWrkProfile(evaluationSettings, rawProfile, ref fillProfile);

            List<double> wavinessProfile = new List<double>();

            Filters filtInstance = new Filters();

            if (evaluationSettings.useRobustC4287)
            {
                filtInstance.gauss_31_1_robust_open(fillProfile, ref wavinessProfile, evaluationSettings.pointDistance, evaluationSettings.lambdaC);
            }
            else
            {
                filtInstance.gauss_31_1_linear_open(fillProfile, ref wavinessProfile, evaluationSettings.pointDistance, evaluationSettings.lambdaC);
            }

            rgh4287Profile.Clear();

            // The length follows the raw profile, so both fillProfile and wavinessProfile must
            // hold at least that many points.
            for (int i = 0; i < nempty; i++)
            {
                rgh4287Profile.Add(fillProfile[i] - wavinessProfile[i]);
            }
        }


        public static Iso4287Result EvaluateRProfile(RoughnessParameters evaluationSettings, List<double> rawProfile)
        {
            Iso4287Result result = new Iso4287Result();

            int NEmpty = rawProfile.Count;
            List<double> roughnessProfile = new List<double>();

            if (evaluationSettings.pointDistance <= 0)
            {
                return result;
            }

            // Counts are truncated to whole points; for example, lambdaC 0.8 over pointDistance
            // 0.25 gives 3.
            int digSF = (int)(evaluationSettings.lambdaC / evaluationSettings.pointDistance);
            int Pre = (int)(evaluationSettings.preTravelDistance / evaluationSettings.pointDistance);

            // Requires room for the pre-travel plus numberOfRSections sampling lengths of digSF
            // points each.
            if (NEmpty < (Pre + (digSF * evaluationSettings.numberOfRSections)))
            {
                return result;
            }

            CalculateRProfile(evaluationSettings, rawProfile, ref roughnessProfile);

            result.iso4287Result = new STRISO4287CLR();
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            // Unlike the ISO 13565 call, section length and section count are passed separately,
            // together with pointDistance.
            iso4287Instance.evaluateProfile(roughnessProfile, digSF, evaluationSettings.numberOfRSections, Pre, evaluationSettings.pointDistance, ref result.iso4287Result);
            result.profile = roughnessProfile;

            return result;
        }


        public static Iso4287Result EvaluateWProfile(RoughnessParameters evaluationSettings, List<double> rawProfile)
        {
            Iso4287Result result = new Iso4287Result();

            int NEmpty = rawProfile.Count;

            if (evaluationSettings.pointDistance <= 0)
            {
                return result;
            }

            // Waviness is evaluated either in as many sections as roughness or as one section. The
            // total length stays near lambdaC times numberOfRSections either way.
            int nsections = evaluationSettings.setNumberOfRSectionsToW ? evaluationSettings.numberOfRSections : 1;
            // Example: lambdaC 2.5, 5 sections, pointDistance 0.75. With one section, nlambdaC is
            // 12.5/0.75 truncated to 16. With five sections, it is 2.5/0.75 truncated to 3, giving
            // 15 points in total.
            int nlambdaC = (int)((evaluationSettings.lambdaC * evaluationSettings.numberOfRSections) / nsections / evaluationSettings.pointDistance);
            int Pre = (int)(evaluationSettings.preTravelDistance / evaluationSettings.pointDistance);

            if (NEmpty < (Pre + nlambdaC * nsections))
            {
                return result;
            }

            List<double> roughnessProfile = new List<double>();
            CalculateWProfile(evaluationSettings, rawProfile, ref roughnessProfile);

            result.iso4287Result = new STRISO4287CLR();
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            iso4287Instance.evaluateProfile(roughnessProfile, nlambdaC, nsections, Pre, evaluationSettings.pointDistance, ref result.iso4287Result);
            result.profile = roughnessProfile;

            return result;
        }

        public static Iso4287Result EvaluatePProfile(RoughnessParameters evaluationSettings, List<double> rawProfile)
        {
            Iso4287Result result = new Iso4287Result();

            int NEmpty = rawProfile.Count;

            if (evaluationSettings.pointDistance <= 0)
            {
                return result;
            }

            // The primary profile is always one section covering lambdaC times numberOfRSections;
            // for example, 2.5 times 5 over 0.5 gives 25 points.
            int nsections = 1;
            int nlambdaC = (int)((evaluationSettings.lambdaC * evaluationSettings.numberOfRSections) / evaluationSettings.pointDistance);
            int Pre = (int)(evaluationSettings.preTravelDistance / evaluationSettings.pointDistance);

            if (NEmpty < (Pre + nlambdaC * nsections))
            {
                return result;
            }

            List<double> primaryProfile = new List<double>();
            // Only form removal and the optional lambdaS filter run here; no lambdaF or lambdaC
            // filtering is applied.
            CalculatePProfile(evaluationSettings, rawProfile, ref primaryProfile);

            result.iso4287Result = new STRISO4287CLR();
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            iso4287Instance.evaluateProfile(primaryProfile, nlambdaC, nsections, Pre, evaluationSettings.pointDistance, ref result.iso4287Result);
            result.profile = primaryProfile;

            return result;
        }

        /// <summary>
        /// Thin wrapper. The argument order changes: the two lists go first, then nabbott, with the
        /// cutting depth last.
        /// </summary>
        public static double EvaluateMRAt(double cuttingDepth, int nabbott, List<double> materialRatios, List<double> intersections)
        {
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            double mr = iso4287Instance.evaluateMaterialRatioAtCuttingDepth(materialRatios, intersections, nabbott, cuttingDepth);
            return mr;
        }

        /// <summary>
        /// Same pattern as EvaluateMRAt, with the requested material ratio passed last.
        /// </summary>
        public static double EvaluateCuttingDepthFor(double materiaRatio, int nabbott, List<double> material, List<double> intersections)
        {
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            double cuttingdepth = iso4287Instance.evaluateCuttingDepthAtMr(material, intersections, nabbott, materiaRatio);
            return cuttingdepth;
        }

        // This function gives the height difference of cutting depths given and DCmr corresponding to the given material ratio
        public static double EvaluateXMR(double cuttingDepth, double mr0, int nabbott, List<double> materialRatios, List<double> intersections)
        {
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            // mr0 precedes cuttingDepth in the library call, the reverse of this method's
            // parameter order.
            double xmr = iso4287Instance.evaluateXmr(materialRatios, intersections, nabbott, mr0, cuttingDepth);
            return xmr;
        }

        // This function gives the height difference of the given two DCmrs.
        public static double EvaluateXDC(double materiaRatio1, double materialRatio2, int nabbott, List<double> material, List<double> intersections)
        {
            ISO4287Functions iso4287Instance = new ISO4287Functions();
            double xdc = iso4287Instance.evaluateXdc(material, intersections, nabbott, materiaRatio1, materialRatio2);
            return xdc;
        }

    }
}
