/*
 * View model for a dialog that lets the user pick one adapter application from a list and then
 * close it. Assigning Applications stores the list and preselects an entry only if nothing is
 * selected yet. CloseCommand sets the owner window's dialog result to true and then closes the
 * window through the window service.
 */
using System.Collections.Generic;
using System.Linq;
using Cannoli.Base;
using Cannoli.Commands;
using Cannoli.Services.Services;
using Honeycomb.Sdk.v1_0.Adapter.Application;

namespace Honeycomb.Shared.Views.MultipleServiceResolutionWindow
{
    public class MultipleServiceResolutionWindowViewModel : DynamicStatusViewModelBase
    {
        #region Properties

        public List<IAdapterApplication> Applications
        {
            get => Get<List<IAdapterApplication>>();
            set
            {
                Set(value);
                if (SelectedApplication != null) return;
                if (value == null) return;
                // Sorts a copy by name in descending order, so names "A", "B" and "C" select "C".
                // Later assignments keep the earlier selection.
                var applications = value.ToList().OrderByDescending(i_X => i_X.Name).ToList();
                SelectedApplication = applications.FirstOrDefault();
            }
        }
        
        public IAdapterApplication SelectedApplication
        {
            get => Get<IAdapterApplication>();
            set => Set(value);
        }

        #endregion

        #region Commands

        public RelayCommand CloseCommand { get; set; }

        #endregion

        #region Constructor

        public MultipleServiceResolutionWindowViewModel()
        {
            // The dialog result is set before closing so the caller can read true as the outcome.
            CloseCommand = new RelayCommand(() =>
            {
                var window = WindowService.GetOwnerWindow(null);
                window.DialogResult = true;
                WindowService.CloseWindow(typeof(MultipleServiceResolutionWindow));
            });
        }

        #endregion

        #region Overrides

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }

        #endregion
    }
}
