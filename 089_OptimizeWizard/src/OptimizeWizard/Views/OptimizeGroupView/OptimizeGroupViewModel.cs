/*
 * Backs the group dialog: a list of named groups, each with an on/off status, plus OK and cancel
 * commands. Both commands record which button was used and ask the service to close the dialog,
 * after which the view's closing handler calls DoWhenOk if OK was chosen. DoWhenOk gathers every
 * group's status in list order and hands the list to the service's status-changed callback, but
 * only when that callback is set and the service's IsRaiseEvent flag is true.
 */
using Cannoli.Services.Services;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Unity;
using OptimizeWizard.Core;
using OptimizeWizard.Services;
using PcDmisShared.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Dynamic;
using System.Windows.Controls;

namespace OptimizeWizard.Views.OptimizeGroupView
{
    public class OptimizeGroupViewModel : NotifyPropertyViewModel
    {
        public bool OkClicked
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        #region Properties

        public Action OkHandler;
        public ObservableCollection<GroupListDataElement> GroupListNames
        {
            get { return Get<ObservableCollection<GroupListDataElement>>(); }
            set { Set(value); }
        }

        /// <summary>
        /// One row of the dialog; its Status is the value that DoWhenOk sends back.
        /// </summary>
        public class GroupListDataElement : NotifyPropertyViewModel
        {
            public string Name
            {
                get { return Get<string>(); }
                set { Set(value); }
            }
            public bool Status
            {
                get { return Get<bool>(); }
                set { Set(value); }
            }
        }
        public RelayCommand OkCommand { get; set; }
        public RelayCommand CancelCommand { get; set; }
        #endregion

        #region Constructors

        public OptimizeGroupViewModel()
        {
            OkCommand = new RelayCommand(OkCommandHandler);
            CancelCommand = new RelayCommand(CancelCommandHandler);
        }

        #endregion Constructors

        #region Public Methods

        public override void Load()
        {

        }
        public override void UnLoad()
        {

        }
        private void OkCommandHandler()
        {
            // Set before the close request, so the closing handler already sees it.
            OkClicked = true;
            OptimizeWizardService.Instance.CloseOptimizeGroupWindow();
        }
        private void CancelCommandHandler()
        {
            OkClicked = false;
            OptimizeWizardService.Instance.CloseOptimizeGroupWindow();
        }
        public void DoWhenOk()
        {
            if(OptimizeWizardService.Instance.GroupsStatusChangedEvent != null &&
               OptimizeWizardService.Instance.IsRaiseEvent)
            {
                // Statuses are positional: the i-th bool belongs to the i-th entry of
                // GroupListNames, so the list order must match the receiver's groups. An empty
                // list sends an empty list.
                List<bool> allStatus = new List<bool>();
                foreach (GroupListDataElement item in GroupListNames)
                {
                    allStatus.Add(item.Status);
                }
                OptimizeWizardService.Instance.GroupsStatusChangedEvent(allStatus);
            }
        }
        #endregion Public Methods
    }
}
