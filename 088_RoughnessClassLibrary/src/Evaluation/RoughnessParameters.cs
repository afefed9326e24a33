/*
 * Bundles the spacing, filter cutoffs, robust-filter switches, section count, pre-travel and
 * polynomial degree that both evaluator classes read.
 */
namespace RoughnessClassLibrary.Evaluation
{
    public struct RoughnessParameters
    {
        /// <summary>
        /// Must be positive, or each Evaluate method returns a default result.
        /// </summary>
        public double pointDistance;
        /// <summary>
        /// Zero or less skips the lambdaS filter; lambdaF behaves the same way, while lambdaC is
        /// always applied.
        /// </summary>
        public double lambdaS;
        public double lambdaC;
        public double lambdaF;
        public bool useRobustC4287;
        public bool useRobustC13565;
        public bool useRobustF;
        public bool useRobustS;
        public int numberOfRSections;
        /// <summary>
        /// Read only by EvaluateWProfile, to split waviness into the roughness section count
        /// instead of one section.
        /// </summary>
        public bool setNumberOfRSectionsToW;
        public double preTravelDistance;
        public int polynomialDegree;

        /// <summary>
        /// inPolynomialDegree defaults to 1 and inUseRobustS to false, so callers that omit them
        /// get first-degree form removal and the linear lambdaS filter.
        /// </summary>
        public RoughnessParameters(double inPointDistance,
                                   double inLambdaS, double inLambdaC, double inLambdaF,
                                   bool inUseRobustC4287, bool inUseRobustC13565, bool inUseRobustF,
                                   int inNumOfSections,
                                   double inPreTravelDistance, bool inSetNumberOfRSectionsToW,
                                   int inPolynomialDegree = 1,
                                   bool inUseRobustS = false)
        {
            pointDistance = inPointDistance;
            lambdaS = inLambdaS;
            lambdaC = inLambdaC;
            lambdaF = inLambdaF;
            useRobustC4287 = inUseRobustC4287;
            useRobustC13565 = inUseRobustC13565;
            useRobustF = inUseRobustF;
            useRobustS = inUseRobustS;
            numberOfRSections = inNumOfSections;
            setNumberOfRSectionsToW = inSetNumberOfRSectionsToW;
            preTravelDistance = inPreTravelDistance;
            polynomialDegree = inPolynomialDegree;
        }
    }
}
