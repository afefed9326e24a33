/*
 * Gives the busy indicator control a concrete view model. The constructor creates a
 * ViewModelBusyIndicator and publishes it through the base ViewModel property, and the load,
 * unload and set-data hooks do nothing.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using System.Runtime.CompilerServices;
using System.Security.Policy;
using UserControls.BaseView;
using UserControls.BusyIndicatorViewIf;

namespace UserControls.BusyIndicatorView
    {
    internal sealed class BusyIndicatorViewControlViewModelDesign : ViewModelControlBase
        {
        #region Fields
        readonly IViewModelBusyIndicator BusyIndicatorViewModel;
        #endregion //Fields

        /// <summary>
        /// Get the View Model ID as the class namespace.
        /// </summary>
        /// <returns>Class namespace</returns>   
        protected override string ViewModelMediatorId
            {
            // This is a fixed id. When Load runs, the base class prefixes it with the instance's
            // counter value, e.g. 1 gives "1BusyIndicatorViewControlViewModelDesign".
            get
                {
                return "BusyIndicatorViewControlViewModelDesign";
                }
            }

        #region Constructor
        public BusyIndicatorViewControlViewModelDesign()
            : base()
            {
            // The field keeps the typed reference, while ViewModel exposes the same object as
            // IViewModelBase.
            this.BusyIndicatorViewModel = new ViewModelBusyIndicator();
            this.ViewModel = this.BusyIndicatorViewModel;
            }
        #endregion //Constructor

        #region UI Methods

        protected override void Loaded()
            {
            }

        protected override void UnLoaded()
            {
            }

        protected override void SetData(object obj)
            {
            }
        #endregion //UI Methods
        }
    }
