using RoughnessClassLibrary.Evaluation;
using RougnnessEvaluation.Models;
using System.Collections.Generic;
using System;

namespace RoughnessEvaluation.Models
{
    /// <summary>
    /// Runs the ISO 4287 and ISO 13565 evaluations on one profile. Selected results are converted
    /// to inch units when the manager is not in metric mode.
    /// </summary>
    public class EvaluationManager
    {
        private List<double> rawProfile;
        private RoughnessParameters parameters;
        bool isInMetric;
        int rawProfileCount;

        /// <summary>
        /// Microinches per micron, so 2.0 µm becomes 78.74 µin.
        /// </summary>
        const double micronToMicroInch = 39.37007874015748;

        /// <summary>
        /// Initializes a new instance of the <see cref="EvaluationManager" /> class.
        /// </summary>
        /// <param name="inData">The in data.</param>
        /// <param name="inParameter">The in parameter.</param>
        /// <param name="inMetric">if set to <c>true</c> [in metric].</param>
        public EvaluationManager(List<double> inData, RoughnessParameters inParameter, bool inMetric)
        {
            this.parameters = inParameter;
            this.rawProfileCount = inData.Count;
            this.isInMetric = inMetric;

            // The profile is copied into a new list, so the caller's list is never scaled in
            // place.
            this.rawProfile = new List<double>();
            for (int idx = 0; idx < this.rawProfileCount; idx++)
            {
                // For example, 0.0025 mm is stored as 2.5 µm.
                this.rawProfile.Add(inData[idx] * 1000);   // data from dll is in mm, need to convert to um
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="EvaluationManager"/> class.
        /// this is for unit testing only and is intentionally incomplete
        /// </summary>
        /// <param name="inMetric">if set to <c>true</c> [in metric].</param>
        public EvaluationManager(bool inMetric)
        {
            this.isInMetric = inMetric;
        }

        /// <summary>
        /// Test the validity of the input data.
        /// </summary>
        /// <returns></returns>
        public bool isDataValid()
        {
            // An empty profile is rejected here. So is a point distance below 0.000001 in
            // magnitude, before it is used as a divisor below.
            if ((this.rawProfileCount < 1) || (Math.Abs(this.parameters.pointDistance) < 0.000001))
            {
                return false;
            }

            // Lengths become point counts, truncated toward zero by the cast.
            int lambdac = (int)(this.parameters.lambdaC / this.parameters.pointDistance);
            int pretravel = (int)(this.parameters.preTravelDistance / this.parameters.pointDistance);

            // The profile must cover the pre-travel plus every R section. With lambdaC 0.8 and
            // point distance 0.001 there are 800 points per section, and pre-travel 0.4 gives 400,
            // so 5 sections need at least 400 + 5 × 800 = 4400 points.
            if (this.rawProfileCount < (pretravel + (lambdac * this.parameters.numberOfRSections)))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Calculates the ISO13565 results.
        /// </summary>
        /// <returns></returns>
        public ISO13565ProfileResults calculateISO13565Results()
        {
            ISO13565ProfileResults iso13565Results = new ISO13565ProfileResults();
            Iso13565Result iso13565RSectionResult = this.evaluateIso13565RProfile();
            iso13565Results.saveProfileResults(iso13565RSectionResult);

            // infinity edge case
            iso13565Results.convertInfinityToReasonableValue();

            return iso13565Results;
        }

        /// <summary>
        /// Calculates the ISO4287 results.
        /// </summary>
        /// <returns></returns>
        public ISO4287ProfileResults calculateISO4287Results()
        {
            ISO4287ProfileResults iso4287Results = new ISO4287ProfileResults();

            // The R, W and P results are all saved first. Infinities are replaced only after all
            // three are in.
            Iso4287Result iso4287RSectionResult = this.evaluateIso4287RProfile();
            iso4287Results.saveRProfileResults(iso4287RSectionResult);

            Iso4287Result iso4287WSectionResult = this.evaluateIso4287WProfile();
            iso4287Results.saveWProfileResults(iso4287WSectionResult);

            Iso4287Result iso4287PSectionResult = this.evaluateIso4287PProfile();
            iso4287Results.savePProfilesResult(iso4287PSectionResult);

            // infinity edge case
            iso4287Results.convertInfinityToReasonableValue();

            return iso4287Results;
        }

        /// <summary>
        /// calc dims have additional parameters
        /// </summary>
        /// <param name="dimsHaveCustParams"></param>
        /// <param name="iso4287Results"></param>
        /// <returns></returns>
        public bool calcDimsHaveAdditionalParams(DimsHaveAdditionalParams dimsHaveCustParams, ISO4287ProfileResults iso4287Results)
        {
            // With fewer than 5 material-ratio points nothing is evaluated, and the Xmr and Xdc
            // definitions keep their previous results.
            int lengthXMaterialRatio = iso4287Results.LengthAbbott;
            if (lengthXMaterialRatio < 5)
            {
                return false;
            }

            // Orders 0 to 2 map onto the enum by value. Xmrs, Xdcs and the ratio and intersection
            // lists must each hold at least three entries.
            for (int orderId = 0; orderId <= 2; orderId++)
            {
                RougnnessEvaluation.Models.Enums.DimsHaveAdditionalParamOrderEnum order = ((RougnnessEvaluation.Models.Enums.DimsHaveAdditionalParamOrderEnum)orderId);

                XmrDefinition xmrDef = dimsHaveCustParams.Xmrs[orderId];
                List<double> materioRatios = iso4287Results.getXMaterioRatios()[orderId];
                List<double> intersections = iso4287Results.getXIntersections()[orderId];
                double xcuttingDepth = dimsHaveCustParams.getXmrCuttingDepth(iso4287Results.getXZValue(order), iso4287Results.getXTValue(order), order);
                xmrDef.Result = calculateXmr(xmrDef.ReferenceMR, xcuttingDepth, materioRatios, intersections, lengthXMaterialRatio);
                iso4287Results.saveXmrResult(xmrDef.Result, order);


                XdcDefinition xdcDef = dimsHaveCustParams.Xdcs[orderId];
                xdcDef.Result = calculateXdc(xdcDef, materioRatios, intersections, lengthXMaterialRatio);
                iso4287Results.saveXdcResult(xdcDef.Result, order);

                // check for the infinity edge case and convert to a reasonable value
                iso4287Results.convertInfinityToReasonableValue();
            }

            return true;
        }

        /// <summary>
        /// Evaluates the ISO13565 R profile.
        /// </summary>
        /// <returns></returns>
        public Iso13565Result evaluateIso13565RProfile()
        {
            return Iso13565.EvaluateRProfile(this.parameters, this.rawProfile);
        }

        /// <summary>
        /// Evaluates the ISO4287 P profile.
        /// </summary>
        /// <returns></returns>
        public Iso4287Result evaluateIso4287PProfile()
        {
            Iso4287Result iso4287result = Iso4287RoughnessEvaluation.EvaluatePProfile(this.parameters, this.rawProfile);
            // For inch output xpc is divided by 25.4, so 2.54 becomes 0.1.
            if (!this.isInMetric)
                iso4287result.iso4287Result.xpc /= 25.4;

            return iso4287result;
        }

        /// <summary>
        /// Evaluates the ISO4287 w profile.
        /// </summary>
        /// <returns></returns>
        public Iso4287Result evaluateIso4287WProfile()
        {
            Iso4287Result iso4287result = Iso4287RoughnessEvaluation.EvaluateWProfile(this.parameters, this.rawProfile);
            // Same inch scaling of xpc as for the P profile.
            if (!this.isInMetric)
                iso4287result.iso4287Result.xpc /= 25.4;

            return iso4287result;
        }

        /// <summary>
        /// Evaluates the ISO4287 R profile.
        /// </summary>
        /// <returns></returns>
        public Iso4287Result evaluateIso4287RProfile()
        {
            Iso4287Result iso4287result = Iso4287RoughnessEvaluation.EvaluateRProfile(this.parameters, this.rawProfile);
            // Same inch scaling of xpc as for the P profile.
            if (!this.isInMetric)
                iso4287result.iso4287Result.xpc /= 25.4;

            return iso4287result;
        }

        /// <summary>
        /// calculate Xmr
        /// </summary>
        /// <param name="refMR"></param>
        /// <param name="cuttingDepth"></param>
        /// <param name="ratios"></param>
        /// <param name="intersections"></param>
        /// <param name="abbotLength"></param>
        /// <returns></returns>
        private double calculateXmr(double refMR, double cuttingDepth, List<double> ratios, List<double> intersections, int abbotLength)
        {
            return Iso4287RoughnessEvaluation.EvaluateXMR(cuttingDepth, refMR, abbotLength, ratios, intersections);
        }

        /// <summary>
        /// Calculate Xdc
        /// </summary>
        /// <param name="rdcDef"></param>
        /// <param name="ratios"></param>
        /// <param name="intersections"></param>
        /// <param name="abbotLength"></param>
        /// <returns></returns>
        private double calculateXdc(XdcDefinition rdcDef, List<double> ratios, List<double> intersections, int abbotLength)
        {
            double mr1 = rdcDef.MaterialRatio1;
            double mr2 = rdcDef.MaterialRatio2;
            double dXdc = Iso4287RoughnessEvaluation.EvaluateXDC(mr1, mr2, abbotLength, ratios, intersections);
            // The result is also stored on the definition. When not in metric it is scaled to
            // microinches, so 2.0 becomes 78.74.
            rdcDef.Result = this.isInMetric ? dXdc : dXdc * micronToMicroInch;

            return rdcDef.Result;
        }
    }
}
