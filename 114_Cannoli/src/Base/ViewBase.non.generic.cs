/*
 * The non-generic counterpart of the old view base, with the same view model type hook and the
 * same State translation onto the v5 ViewBase.
 */
namespace Cannoli.Base
{
	using System;
	using System.ComponentModel;
	using System.Windows;
	using JetBrains.Annotations;
	using States = Cannoli.Interfaces.Enums.States;
	using v5 = Cannoli.v5_0.Base;

	[System.Obsolete("Use Cannoli.v5_0.Base.Views.ViewBase instead", false)]
	public abstract class ViewBase : v5.Views.ViewBase
	{
		/// <summary>
		/// Registers State with this class as its owner and Unloaded as its default value.
		/// </summary>
		public static readonly DependencyProperty StateProperty =
			DependencyProperty.Register("State", typeof(States), typeof(ViewBase),
				new PropertyMetadata(States.Unloaded));

		protected abstract Type GetViewModelType();

		public override System.Type GetIViewModelType()
		{
			return GetViewModelType();
		}

		[Category("Cannoli LazyViewModelLoading")]
		[Description("Set the core settings IsLazyViewModelLoading = true then set this flag to loaded or unloaded to trigger the correct events in the view models")]
		public States State
		{
			get { return (States)base.State.Value; }
			// Any value other than Loaded, Stopped included, is sent to the base as v5 Unloaded.
			set { base.State = value == States.Loaded ? v5_0.Interfaces.Enums.States.Loaded : v5_0.Interfaces.Enums.States.Unloaded; }
		}
	}
}
