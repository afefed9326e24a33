/*
 * Connects the host to the clearance cube settings view. createControl builds the view model and
 * page. After that, the Set methods push host values into the view model, and the four Action
 * properties carry user changes back out to the host. The view model invokes those actions from
 * its setters. Locked is raised around host-driven face and activation writes so that they are not
 * echoed back through the actions. Every Set method dereferences ViewModel, so none may run before
 * createControl.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow;

namespace ClearanceCubeSettingsWindow.Services
{
    /// <summary>
    /// Provides a service for a window.
    /// </summary>
    public class ClearanceCubeSettingsWindowService : PcDmisShared.BaseManagedControlService
    {
        /// <summary>
        /// True while the service itself writes a face or activation value; the view model's
        /// setters then skip raising the matching event.
        /// </summary>
        public bool Locked { get; set; }

        /// <summary>
        /// The ViewModel associate with the view.
        /// </summary>
        public ClearanceCubeSettingsWindowViewModel ViewModel { get; private set; }
        public Action<bool> ActivateClearanceCubeMovesEvent { get; set; }
        public Action<int> StartingFaceSelectedEvent { get; set; }
        public Action<int> EndingFaceSelectedEvent { get; set; }
        public Action TipsOnlyChangedEvent { get; set; }

        /// <summary>
        /// Service for the ClearanceCubeSettingsWindow.
        /// </summary>
        public ClearanceCubeSettingsWindowService()
        {

        }

        public void SetDisplayMessage(string message)
        {
            ViewModel.DisplayMessage = message;
        }

        public void SetFeatureIDs(ObservableCollection<string> ids)
        {
            ViewModel.CommandIDs = ids;
        }

        public void SetFaces(ObservableCollection<bool> faces)
        {
            ViewModel.Faces = faces;
        }

        /// <summary>
        /// Locked brackets the write so that a value coming from the host does not fire
        /// ActivateClearanceCubeMovesEvent back at it.
        /// </summary>
        public void SetActivateClearanceCubeMoves(bool enable)
        {
            Locked = true;
            ViewModel.ActivateClearanceCubeMoves = enable;
            Locked = false;
        }

        public void SetStartingFace(int face)
        {
            Locked = true;
            // The int is cast straight to the enum, so 0 gives XMINUSFACE and 7 gives
            // USETIPVECTOR.
            ViewModel.StartingFace = (Views.ClearanceCubeSettingsWindow.Models.ClearanceCubeSettingsEnums)face;
            Locked = false;
        }

        public void SetEndingFace(int face)
        {
            Locked = true;
            ViewModel.EndingFace = (Views.ClearanceCubeSettingsWindow.Models.ClearanceCubeSettingsEnums)face;
            Locked = false;
        }

        public void SetTipCommandOnly(bool value)
        {
            ViewModel.TipCommandOnly = value;
        }

        public bool GetTipCommandsOnly()
        {
            // Index 1 of the view model's Options list is the Tips entry, so only that selection
            // counts as tips only.
            return ViewModel.SelectedFilterIndex == 1;
        }

        public void SetMixedCommads(bool value)
        {
            ViewModel.MixedCommands = value;
        }

        protected override FrameworkElement createControl()
        {
            // The view model is created before the page so that the page can use it as its
            // DataContext.
            ViewModel = new ClearanceCubeSettingsWindowViewModel(this);
            return new Views.ClearanceCubeSettingsWindow.ClearanceCubeSettingsWindow(ViewModel);
        }
    }
}
