/*
 * An old generic view base over the v5 ViewBase. Subclasses supply the view model type through an
 * abstract hook, and State is exposed in the old States enum and translated to and from the v5
 * enum.
 */
using System.ComponentModel;
using System.Windows;
using Cannoli.Interfaces.Enums;
using States = Cannoli.Interfaces.Enums.States;
using v5 = Cannoli.v5_0.Base;

namespace Cannoli.Base
{
	[System.Obsolete("Use Cannoli.v5_0.Base.Views.ViewBase<TViewModel> instead", false)]
	public abstract class ViewBase<TViewModel> : v5.Views.ViewBase<TViewModel> where TViewModel : class
	{
		public static readonly DependencyProperty StateProperty =
			DependencyProperty.Register("State", typeof(States), typeof(ViewBase<TViewModel>),
				new PropertyMetadata(States.Unloaded));

		protected abstract System.Type GetViewModelType();

		/// <summary>
		/// Sends the v5 lookup of the view model type to the subclass's GetViewModelType.
		/// </summary>
		public override System.Type GetIViewModelType()
		{
			return GetViewModelType();
		}

		[Category("Cannoli LazyViewModelLoading")]
		[Description("Set the core settings IsLazyViewModelLoading = true then set this flag to loaded or unloaded to trigger the correct events in the view models")]
		public States State
		{
			// The enum cast converts by underlying number, not by name.
			get { return (States)base.State.Value; }
			// Only Loaded maps to v5 Loaded; Unloaded and Stopped both become v5 Unloaded.
			set { base.State = value == States.Loaded ? v5_0.Interfaces.Enums.States.Loaded : v5_0.Interfaces.Enums.States.Unloaded; }
		}
	}
}
