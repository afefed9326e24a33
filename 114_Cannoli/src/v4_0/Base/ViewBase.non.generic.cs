/*
 * Abstract user-control view base in which subclasses name their view model through
 * GetViewModelType, and GetIViewModelType returns that answer. It also wraps the base State in the
 * Cannoli.Interfaces.Enums States type.
 */
using System;
using System.ComponentModel;
using System.Windows;
using Cannoli.Interfaces.Enums;

namespace Cannoli.v4_0.Base
{
    /// <summary>
    /// A UserControl that represents a view tied to a view model
    /// </summary>
    [Obsolete(@"Use Cannoli.v5_0.Base.Views.ViewBase instead", false)]
    public abstract class ViewBase : Cannoli.v5_0.Base.Views.ViewBase
    {
        #region Interface Methods

        /// <summary>
        /// The only member a subclass must implement; GetIViewModelType simply returns its result.
        /// </summary>
        public abstract Type GetViewModelType();

        public override Type GetIViewModelType()
        {
            return GetViewModelType();
        }

        #endregion

        #region LazyLoading Support

        /// <summary>
        /// The new modifier hides the base StateProperty field. This registration is owned by this
        /// class and defaults to Unloaded.
        /// </summary>
        public new static readonly DependencyProperty StateProperty = DependencyProperty.Register(
            "State",
            typeof(States),
            typeof(ViewBase),
            new PropertyMetadata(States.Unloaded)
        );

        [Category("Cannoli LazyViewModelLoading")]
        [Description("Set the core settings IsLazyViewModelLoading = true then set this flag to loaded or unloaded to trigger the correct events in the view models")]
        public new States State
        {
            get { return (States)base.State.Value; }
            // Any value other than Loaded is stored in the base as Unloaded, and reading casts the
            // base value back by its underlying number, so the two enums must agree numerically.
            set { base.State = value == States.Loaded ? Cannoli.v5_0.Interfaces.Enums.States.Loaded : Cannoli.v5_0.Interfaces.Enums.States.Unloaded; }
        }

        #endregion
    }
}
