/*
 * Code-behind for the PC-DMIS details view: it shows a hand cursor while the pointer is over
 * TextLink and, on a left click, asks the bound view model to select the routine file in Explorer.
 * Cursor changes are skipped while the view's own cursor is the wait cursor, so a busy indication
 * is not overwritten.
 */
using System;
using System.Windows.Input;
using Cannoli.v5_0.Base.Views;

namespace Adapter.Application.Edit.PcDmis.Views.EditPcdmisDetailsView
{
    /// <summary>
    /// XAML code behind for the <see cref="EditPcdmisDetailsView"/> class.
    /// </summary>
    public partial class EditPcdmisDetailsView : Honeycomb.Sdk.v1_0.Adapter.View.IView
    {
        #region Constructor
        /// <summary>
        /// Initializes a new instance of the class.
        /// </summary>
        public EditPcdmisDetailsView()
        {
            InitializeComponent();
            TextLink.MouseLeftButtonDown += TextLink_MouseLeftButtonDown;
            TextLink.MouseEnter += TextLink_MouseEnter;
            TextLink.MouseLeave += TextLink_MouseLeave;
        }

        private void TextLink_MouseLeave(object sender, MouseEventArgs e)
        {
            if (Cursor != Cursors.Wait)
            {
                // Mouse.OverrideCursor applies application-wide, so leaving TextLink must clear
                // it.
                Mouse.OverrideCursor = null;
            }
        }

        private void TextLink_MouseEnter(object sender, MouseEventArgs e)
        {
            if (Cursor != Cursors.Wait)
            {
                Mouse.OverrideCursor = Cursors.Hand;
            }
        }

        private void TextLink_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A click does nothing when DataContext is another type or unset.
            if (DataContext is EditPcdmisDetailsViewModel viewModel)
            {
                viewModel.OnOpenInFolderExplorer();
            }
        }
        #endregion
        #region Methods

        /// <inheritdoc />
        public override Type GetIViewModelType()
        {
            return typeof(EditPcdmisDetailsViewModel);
        }

        #endregion
    }
}
