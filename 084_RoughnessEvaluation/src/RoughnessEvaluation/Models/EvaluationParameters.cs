using RougnnessEvaluation.Properties;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace RoughnessEvaluation.Models
{
    /// <summary>
    /// Evaluation settings with a unit label for each length. The labels follow the unit mode
    /// chosen at construction, but the numbers themselves are never converted here.
    /// </summary>
    public class EvaluationParameters : NotifyPropertyViewModel
    {
        #region propeties
        /// <summary>
        /// Gets or sets the Cut off length parameter.
        /// </summary>
        /// <value>
        /// The lambda c.
        /// </value>
        public double LambdaC
        {
            get { return Get<double>(nameof(LambdaC)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the Lambda c unit string.
        /// </summary>
        /// <value>
        /// The lambda c unit string.
        /// </value>
        public string LambdaCUnitString
        {
            get { return Get<string>(nameof(LambdaCUnitString)); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// Gets or sets the Critical Wave Length parameter.
        /// </summary>
        /// <value>
        /// The lambda s.
        /// </value>
        public double LambdaS
        {
            // Labelled in microns or microinches, unlike the cut-off, sampling and travel lengths,
            // which use millimetres or inches.
            get { return Get<double>(nameof(LambdaS)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the Lambda s unit string.
        /// </summary>
        /// <value>
        /// The lambda s unit string.
        /// </value>
        public string LambdaSUnitString
        {
            get { return Get<string>(nameof(LambdaSUnitString)); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// Gets or sets the Lambda F parameter.
        /// </summary>
        /// <value>
        /// The lambda f.
        /// </value>
        public double LambdaF
        {
            get { return Get<double>(nameof(LambdaF)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the Lambda f unit string.
        /// </summary>
        /// <value>
        /// The lambda f unit string.
        /// </value>
        public string LambdaFUnitString
        {
            get { return Get<string>(nameof(LambdaFUnitString)); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// Gets or sets the Sampling Length parameter.
        /// </summary>
        /// <value>
        /// The ln.
        /// </value>
        public double Ln
        {
            get { return Get<double>(nameof(Ln)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the Sampling Length unit string.
        /// </summary>
        /// <value>
        /// The ln unit string.
        /// </value>
        public string LnUnitString
        {
            get { return Get<string>(nameof(LnUnitString)); }
            set { Set<string>(value); }
        }
        /// <summary>
        /// Gets or sets the evaluation length parameter.
        /// </summary>
        /// <value>
        /// The lt.
        /// </value>
        public double Lt
        {
            get { return Get<double>(nameof(Lt)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the evaluation length unit string.
        /// </summary>
        /// <value>
        /// The lt unit string.
        /// </value>
        public string LtUnitString
        {
            get { return Get<string>(nameof(LtUnitString)); }
            set { Set<string>(value); }
        }
        /// <summary>
        /// Gets or sets the number of r sections.
        /// </summary>
        /// <value>
        /// The number of r sections.
        /// </value>
        public int NumberOfRSections
        {
            // Starts at 1 rather than 0.
            get { return Get<int>(nameof(NumberOfRSections)); }
            set { Set<int>(value); }
        }
        /// <summary>
        /// Gets or sets a value indicating whether [numer of r sections to w].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [set number of r sections to w]; otherwise, <c>false</c>.
        /// </value>
        public bool SetNumberOfRSectionsToW
        {
            get { return Get<bool>(nameof(SetNumberOfRSectionsToW)); }
            set { Set<bool>(value); }
        }
        /// <summary>
        /// Gets or sets the pre travel parameter.
        /// </summary>
        /// <value>
        /// The pre travel.
        /// </value>
        public double PreTravel
        {
            get { return Get<double>(nameof(PreTravel)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the pre travel unit string.
        /// </summary>
        /// <value>
        /// The pre travel unit string.
        /// </value>
        public string PreTravelUnitString
        {
            get { return Get<string>(nameof(PreTravelUnitString)); }
            set { Set<string>(value); }
        }
        /// <summary>
        /// Gets or sets the post travel parameter.
        /// </summary>
        /// <value>
        /// The post travel.
        /// </value>
        public double PostTravel
        {
            get { return Get<double>(nameof(PostTravel)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the post travel unit string.
        /// </summary>
        /// <value>
        /// The post travel unit string.
        /// </value>
        public string PostTravelUnitString
        {
            get { return Get<string>(nameof(PostTravelUnitString)); }
            set { Set<string>(value); }
        }
        /// <summary>
        /// Gets or sets the point distance parameter.
        /// </summary>
        /// <value>
        /// The point distance.
        /// </value>
        public double PointDistance
        {
            // Labelled in microns or microinches, like LambdaS.
            get { return Get<double>(nameof(PointDistance)); }
            set { Set<double>(value); }
        }
        /// <summary>
        /// Gets or sets the point distance unit string.
        /// </summary>
        /// <value>
        /// The point distance unit string.
        /// </value>
        public string PointDistanceUnitString
        {
            get { return Get<string>(nameof(PointDistanceUnitString)); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// Gets or sets the value for the LambdaF Gauss filter used by ISO4287 , the Roughness evaluation standard.
        /// </summary>
        /// <value>
        /// The lambda f gauss filter.
        /// </value>
        public int LambdaFGaussFilter
        {
            get { return Get<int>(nameof(LambdaFGaussFilter)); }
            set { Set<int>(value); }
        }
        /// <summary>
        /// Gets or sets the lambda c gauss filter value for ISO4287 , the Roughness evaluation standard.
        /// </summary>
        /// <value>
        /// The lambda c gauss filter.
        /// </value>
        public int ISO4287LambdaCGaussFilter
        {
            get { return Get<int>(nameof(ISO4287LambdaCGaussFilter)); }
            set { Set<int>(value); }
        }

        /// <summary>
        /// Gets or sets the lambda c gauss filter value for ISO13565 , the Roughness evaluation standard.
        /// </summary>
        /// <value>
        /// The lambda c gauss filter.
        /// </value>
        public int ISO13565LambdaCGaussFilter
        {
            get { return Get<int>(nameof(ISO13565LambdaCGaussFilter)); }
            set { Set<int>(value); }
        }
        /// <summary>
        ///  Gets the degree of the line fitting polynomial.
        /// </summary>
        public int PolynomialDegree
        {
            // Starts at 1.
            get { return Get<int>(nameof(PolynomialDegree)); }
            set { Set<int>(value); }
        }

        /// <summary>
        /// Gets or sets the value indicating whether [lambda f filter is on].
        /// </summary>
        public bool LambdaFIsOn
        {
            // Starts off, while the LambdaS filter starts on.
            get { return Get<bool>(nameof(LambdaFIsOn)); }
            set { Set<bool>(value); }
        }
        /// <summary>
        /// Gets or sets the value indicating whether [lambda s filter is on].
        /// </summary>
        public bool LambdaSIsOn
        {
            get { return Get<bool>(nameof(LambdaSIsOn)); }
            set { Set<bool>(value); }
        }

        /// <summary>
        /// Gets or sets the value for the LambdaS Gauss filter used by ISO4287 , the Roughness evaluation standard.
        /// </summary>
        /// <value>
        /// The lambda s gauss filter.
        /// </value>
        public int LambdaSGaussFilter
        {
            get { return Get<int>(nameof(LambdaSGaussFilter)); }
            set { Set<int>(value); }
        }

        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="EvaluationParameters"/> class.
        /// </summary>
        /// <param name="isUnitInInch"></param>
        public EvaluationParameters(bool isUnitInInch)
        {
            // All lengths and filter values start at zero in both unit modes. Only the labels set
            // below depend on the mode.
            this.LambdaC = 0;
            this.LambdaS = 0;
            this.LambdaF = 0;
            this.Ln = 0;
            this.Lt = 0;
            // One R section and a first-degree polynomial are the only non-zero numeric defaults.
            this.NumberOfRSections = 1;
            this.SetNumberOfRSectionsToW = false;
            this.PreTravel = 0;
            this.PostTravel = 0;
            this.LambdaFGaussFilter = 0;
            this.ISO4287LambdaCGaussFilter = 0;
            this.ISO13565LambdaCGaussFilter = 0;
            this.PolynomialDegree = 1;
            this.LambdaFIsOn = false;
            this.LambdaSIsOn = true;
            this.LambdaSGaussFilter = 0;
            this.PointDistance = 0;

            // Metric mode uses millimetres for lengths, and microns for LambdaS and the point
            // distance.
            if (!isUnitInInch)
            {
                // A missing resource string falls back to an empty label, so the constructor never
                // leaves a unit string null.
                this.LambdaCUnitString = Resources.UnitMm ?? "";
                this.LambdaSUnitString = Resources.UnitMicron ?? "";
                this.LambdaFUnitString = Resources.UnitMm ?? "";
                this.LnUnitString = Resources.UnitMm ?? "";
                this.LtUnitString = Resources.UnitMm ?? "";
                this.PreTravelUnitString = Resources.UnitMm ?? "";
                this.PostTravelUnitString = Resources.UnitMm ?? "";
                this.PointDistanceUnitString = Resources.UnitMicron ?? "";
            }
            else
            {
                // Inch mode mirrors the metric mapping: inches in place of millimetres,
                // microinches in place of microns.
                this.LambdaCUnitString = Resources.UnitInch ?? "";
                this.LambdaSUnitString = Resources.UnitMicroInch ?? "";
                this.LambdaFUnitString = Resources.UnitInch ?? "";
                this.LnUnitString = Resources.UnitInch ?? "";
                this.LtUnitString = Resources.UnitInch ?? "";
                this.PreTravelUnitString = Resources.UnitInch ?? "";
                this.PostTravelUnitString = Resources.UnitInch ?? "";
                this.PointDistanceUnitString = Resources.UnitMicroInch ?? "";
            }
        }
    }
}
