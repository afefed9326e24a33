/*
 * Turns a measured profile into primary, waviness and roughness profiles and evaluates the
 * roughness one with ISO13565Functions. EvaluateRProfile checks the spacing and length first.
 * CalculateRProfile then runs CalculatePProfile, which removes the polynomial form and applies an
 * optional lambdaS filter. Next comes an optional lambdaF form subtraction, then a lambdaC filter
 * whose output is the waviness; roughness is what remains after subtracting it. The three profiles
 * are returned together in one Iso13565Result.
 */
using System.Collections.Generic;
using System.Linq;
using CLRRoughnessClassLibrary;

namespace RoughnessClassLibrary.Evaluation
{
    /// <summary>
    /// Left at its default, with all three lists null, when EvaluateRProfile rejects the input.
    /// </summary>
    public struct Iso13565Result
    {
        public STRISO13565 iso13565Result;
        public List<double> roughnessProfile;
        public List<double> wavinessProfile;
        public List<double> primaryProfile;
    }

    public static class Iso13565
    {
        /// <summary>
        /// The reassignment of rawProfile below is local, so the caller's reference is not
        /// replaced. With lambdaS &lt;= 0, prmProfile becomes the form-removed list itself rather
        /// than a filtered copy.
        /// </summary>
        static void CalculatePProfile(RoughnessParameters evaluationSettings, List<double> rawProfile, ref List<double> prmProfile)
        {
            int nempty = rawProfile.Count;

            //Remove polynomial form from the empty movement
            rawProfile = EvaluationUtilities.removePolynomialFormFromEquispacedData(rawProfile, evaluationSettings.pointDistance, evaluationSettings.polynomialDegree);

            if (evaluationSettings.lambdaS > 0)
            {
                Filters filtInstance = new Filters();

                if (evaluationSettings.useRobustS)
                {
                    filtInstance.gauss_31_1_robust_open(rawProfile, ref prmProfile, evaluationSettings.pointDistance, evaluationSettings.lambdaS);
                }
                else
                {
                    filtInstance.gauss_31_1_linear_open(rawProfile, ref prmProfile, evaluationSettings.pointDistance, evaluationSettings.lambdaS);
                }
            }
            else
            {
                prmProfile = rawProfile;
            }
        }

        static void CalculateRProfile(RoughnessParameters evaluationSettings, List<double> rawProfile, ref List<double> rgh13565Profile,
                                      ref List<double> primaryProfile, ref List<double> wavinessProfile)
        {
            int nempty = rawProfile.Count;

            CalculatePProfile(evaluationSettings, rawProfile, ref primaryProfile);

            // fillProfile is what the lambdaC filter sees: primary minus its lambdaF-filtered
            // form, or the primary list itself when lambdaF <= 0.
            List<double> fillProfile = new List<double>();
            List<double> filteredForm = new List<double>();

            Filters filtInstance = new Filters();

            if (evaluationSettings.lambdaF > 0)
            {
                if (evaluationSettings.useRobustF)
                {
                    filtInstance.gauss_31_1_robust_open(primaryProfile, ref filteredForm, evaluationSettings.pointDistance, evaluationSettings.lambdaF);
                }
                else
                {
                    filtInstance.gauss_31_1_linear_open(primaryProfile, ref filteredForm, evaluationSettings.pointDistance, evaluationSettings.lambdaF);
                }

                // Assumes filteredForm holds at least nempty points, one per input point.
                for (int i = 0; i < nempty; i++)
                {
                    fillProfile.Add(primaryProfile[i] - filteredForm[i]);
                }
            }
            else
            {
                fillProfile = primaryProfile;
            }

            if (evaluationSettings.useRobustC13565)
            {
                filtInstance.gauss_31_1_robust_open(fillProfile, ref wavinessProfile, evaluationSettings.pointDistance, evaluationSettings.lambdaC);
            }
            else
            {
                ISO13565Functions iso13565Instance = new ISO13565Functions();
                // wavinessProfile is passed without ref here, so this call has to fill the
                // caller's existing list in place.
                iso13565Instance.filterByLambdaC(fillProfile, wavinessProfile, nempty, evaluationSettings.pointDistance, evaluationSettings.lambdaC);
            }

            // Roughness is fillProfile minus waviness, point by point, over the raw profile's
            // length.
            rgh13565Profile.Clear();

            for (int i = 0; i < nempty; i++)
            {
                rgh13565Profile.Add(fillProfile[i] - wavinessProfile[i]);
            }
        }

        public static Iso13565Result EvaluateRProfile(RoughnessParameters evaluationSettings, List<double> rawProfile)
        {
            Iso13565Result result = new Iso13565Result();

            int NEmpty = rawProfile.Count;
            List<double> roughnessProfile = new List<double>();
            List<double> primaryProfile = new List<double>();
            List<double> wavinessProfile = new List<double>();

            // Guards the divisions below; the default result is returned.
            if (evaluationSettings.pointDistance <= 0)
            {
                return result;
            }

            // Both counts are truncated to whole points. For example, lambdaC 0.8 with
            // pointDistance 0.25 gives digSF 3, and preTravelDistance 1.0 gives Pre 4.
            int digSF = (int)(evaluationSettings.lambdaC / evaluationSettings.pointDistance);
            int Pre = (int)(evaluationSettings.preTravelDistance / evaluationSettings.pointDistance);

            // With those numbers and 5 sections, the profile needs at least 4 + 3*5 = 19 points.
            if (NEmpty < (Pre + digSF * evaluationSettings.numberOfRSections))
            {
                return result;
            }

            CalculateRProfile(evaluationSettings, rawProfile, ref roughnessProfile, ref primaryProfile, ref wavinessProfile);

            result.iso13565Result = new STRISO13565();
            ISO13565Functions iso13565Instance = new ISO13565Functions();
            // The evaluation length goes over as one count, digSF times the sections, with Pre
            // points ahead of it.
            iso13565Instance.evaluateProfile(roughnessProfile, digSF * evaluationSettings.numberOfRSections, Pre, result.iso13565Result);

            result.roughnessProfile = roughnessProfile;
            result.primaryProfile = primaryProfile;
            result.wavinessProfile = wavinessProfile;

            return result;
        }
    }
}
