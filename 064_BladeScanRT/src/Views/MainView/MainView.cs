/*
 * Handles ending the blade scan form and keeping the parameter panels bound to the selected
 * section. OK and Close both end in one routine that clears the CAD drawing, records whether the
 * form was accepted and hides the window instead of closing it, so the same instance can be shown
 * again. Errors raised during OK are shown in a message box instead of propagating.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using BladeScanRT.Behaviors;
using BladeScanRT.Controls.BladeSectionViewCtrl;
using BladeScanRT.Factories;
using BladeScanRT.Services;
using BladeScanRT.Views.MainView.Design;
using PcDmisViews;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.MathTools;

namespace BladeScanRT.Views.MainView
{
    public partial class MainView
    {
        //Event that occur at Ok button time from WPFToolkitForm
        public void ButtonOK_Click(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
           
            try
            {
                // If ClearDraw throws, FormAccepted is not set and the form stays visible, so the
                // user can retry.
                actionsAtFormClosingTime(ownerCommand, true);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Properties.Resources.BladeScanRTDescription, MessageBoxButton.OK,
                    MessageBoxImage.Asterisk);
            }
            
        }

        //Actions at form closing time
        private void actionsAtFormClosingTime(CytaVik.CustomCommands.BladeScanRT ownerCommand, bool formAccepted)
        {
            CadDrawService.ClearDraw(ownerCommand);
            FormAccepted = formAccepted;
            Hide();
        }

        //Button close event
        private void ButtonClose_Click(object sender, RoutedEventArgs e)
        {
            MainViewModel myViewModel = (MainViewModel)DataContext;
            actionsAtFormClosingTime(myViewModel.OwnerCommand, false);
        }

        //Update text boxes texts with the current selected section
        public void updateTextBoxesDataContext(bool dataContextInvalid)
        {
            // Passing true binds both panels to null so they show no section; the visibility
            // handler passes true when the section list is empty.
            var currentSection = dataContextInvalid ? null : ((MainViewModel) DataContext).SelectedSection;

            // Only rebinds when the section changed; the check reads GeneralParameters alone, so
            // both panels must always be given the same DataContext.
            if (GeneralParameters.DataContext != currentSection)
            {
                GeneralParameters.DataContext = currentSection;
                HighDensityZone.DataContext = currentSection;
            }
        }

        private void DataGridSelections_ContextMenuOpening(object sender, ContextMenuEventArgs e)
        {
            if (((MainViewModel) DataContext).Sections.Count == 0)
            {
                // Marking the event handled suppresses the context menu when there are no sections
                // to act on.
                e.Handled = true;
            }
        }
    }
}
