using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.Commands;

namespace OptimizeWizard.Core
{
    /// <summary>
    /// Represents a handled feature
    /// </summary>
    public class Feature : SimpleModelBase
    {
        /// <summary>
        /// SetUnmeasurableFeatures casts host integers to this enum by position. Reordering or
        /// inserting members changes how incoming types are mapped.
        /// </summary>
        public enum FeatureTypeEnum
        {
            SurfacePoint,
            Circle,
            Plane,
            Line,
            Cylinder,
            Sphere,
            Cone,
            VectorPoint,
            EdgePoint,
            AnglePoint,
            CornerPoint,
            HighPoint,
            Polygon,
            Ellipse,
            SquareSlot,
            RoundSlot,
            NotchSlot,
            Scan
        };
        /// <summary>
        /// Name of the feature
        /// </summary>
        public string Name
        {
            get { return Get<string>(); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// Reference to the assigned tip
        /// </summary>
        public Tip Tip
        {
            get { return Get<Tip>(); }
            set { Set<Tip>(value); }
        }

        /// <summary>
        /// Reference to the assigned probe
        /// </summary>
        public Probe Probe
        {
            get { return Get<Probe>(); }
            set { Set<Probe>(value); }
        }

        /// <summary>
        /// Reference to the group who this feature is member of
        /// </summary>
        public Group ParentGroup
        {
            get { return Get<Group>(); }
            set { Set<Group>(value); }
        }

        /// <summary>
        /// Type of the feature
        /// </summary>
        public FeatureTypeEnum FeatureType
        {
            get { return Get<FeatureTypeEnum>(); }
            set { Set<FeatureTypeEnum>(value); }
        }

        /// <summary>
        /// True = Will be appended to the execution list later, in the same position than before
        /// </summary>
        public bool DoNotExecute
        {
            get { return Get<bool>(); }
            set { Set<bool>(value); }
        }

        /// <summary>
        /// Command to toggle the do not execute
        /// </summary>
        public IRelayCommand ToggleDoNotExecute { get; set; }

        /// <summary>
        /// The command is created once per feature. Binding to it flips DoNotExecute with each
        /// invocation.
        /// </summary>
        public Feature() : base()
        {
            ToggleDoNotExecute = new RelayCommand(DoToggleDoNotExecute);
        }

        /// <summary>
        /// Do the work for toggling do not execute
        /// </summary>
        private void DoToggleDoNotExecute()
        {
            DoNotExecute = !DoNotExecute;
        }
    }
}
