/*
 * Generic view base that reports its view-model type from the type argument. It also exposes a
 * State property in the Cannoli.Interfaces.Enums States type and translates to and from the v5_0
 * States used by the base class.
 */
using System.ComponentModel;
using System.Windows;
using Cannoli.Interfaces.Enums;

namespace Cannoli.v4_0.Base
{
    [System.Obsolete(@"Use Cannoli.v5_0.Base.Views.ViewBase<TViewModel> instead", false)]
    public class ViewBase<TViewModel> : Cannoli.v5_0.Base.Views.ViewBase<TViewModel> where TViewModel : class
    {
        public System.Type GetIViewModelType()
        {
            return typeof(TViewModel);
        }

        #region LazyLoading Support

        /// <summary>
        /// Registered with the generic class as owner, so each closed ViewBase&lt;TViewModel&gt;
        /// type gets its own State registration, defaulting to Unloaded.
        /// </summary>
        public static readonly DependencyProperty StateProperty = DependencyProperty.Register(
            "State",
            typeof(States),
            typeof(ViewBase<TViewModel>),
            new PropertyMetadata(States.Unloaded)
        );

        [Category("Cannoli LazyViewModelLoading")]
        [Description("Set the core settings IsLazyViewModelLoading = true then set this flag to loaded or unloaded to trigger the correct events in the view models")]
        public new States State
        {
            get { return (States)base.State.Value; }
            // Loaded maps to Loaded and every other value maps to Unloaded. The getter instead
            // casts by underlying number, so the members of the two enums must line up
            // numerically.
            set { base.State = value == States.Loaded ? Cannoli.v5_0.Interfaces.Enums.States.Loaded : Cannoli.v5_0.Interfaces.Enums.States.Unloaded; }
        }

        #endregion
    }
}
