/*
 * An old window view base over the v5 WindowViewBase, with the same view model type hook and State
 * translation as the view bases. Its parameterless constructor passes false, so view model
 * creation is not forced.
 */
namespace Cannoli.Base
{
	using System;
	using System.ComponentModel;
	using System.Windows;
	using JetBrains.Annotations;
	using States = Cannoli.Interfaces.Enums.States;
	using v5 = Cannoli.v5_0.Base;

	[System.Obsolete("Use Cannoli.v5_0.Base.Views.WindowViewBase instead", false)]
	public abstract class WindowViewBase : v5.Views.WindowViewBase
	{
		public static readonly DependencyProperty StateProperty =
			DependencyProperty.Register("State", typeof(States), typeof(WindowViewBase),
				new PropertyMetadata(States.Unloaded));

		protected WindowViewBase() : base(false)
		{
		}

		/// <summary>
		/// Passes the flag straight to the v5 window base.
		/// </summary>
		protected WindowViewBase(bool i_ForceViewModelCreation) : base(i_ForceViewModelCreation)
		{
		}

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
			// Stopped, like Unloaded, is sent to the base as v5 Unloaded.
			set { base.State = value == States.Loaded ? v5_0.Interfaces.Enums.States.Loaded : v5_0.Interfaces.Enums.States.Unloaded; }
		}
	}
}
