/*
 * GroupNameOptions holds the strategy group names offered for selection, each as a GroupNameOption
 * flagged default or protected, and tracks the current, previous and default selection. Initialize
 * fills the list from a StrategyRepositoryWrapper. The default group name is read from and written
 * back to DefaultGroupNameRegistry, and each change re-marks which options are default. Changes
 * raise PropertyChanged for SelectedItem and DefaultItem and broadcast
 * AvailableCommandFilterUpdated through the mediator, except in design mode.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using Cannoli;
using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Interfaces;
using ConfigServerInterface;
using Core;
using Services;


namespace Models
{
    public class GroupNameOption : DynamicViewModelBase
    {
        public string Name { get { return this.Get<string>(); } set { this.Set(value); } }
        public bool IsDefault { get { return this.Get<bool>(); } set { this.Set(value); } }
        public bool IsProtected { get { return this.Get<bool>(); } set { this.Set(value); } }
    }

    public class GroupNameOptions : DynamicViewModelBase
    {
        #region Fields
        readonly DefaultGroupNameRegistry _registryIO;
        #endregion

        #region Properties
        public ObservableCollection<GroupNameOption> Options { get; set; }
        #endregion
        /// <summary>
        /// This is the same string EnumOptions uses, so listeners receive both kinds of updates
        /// under one name.
        /// </summary>
        public string Notification = "AvailableCommandFilterUpdated";

        #region Constructor

        public GroupNameOptions()
        {
            this._registryIO = new DefaultGroupNameRegistry();
        }

        public void Initialize(StrategyRepositoryWrapper i_Repo, string i_DefaultsGroupLabel)
        {
            // Options is cleared without a null check, so it must be assigned before Initialize
            // runs. Clearing before DefaultGroupName is set means the setter's IsDefault refresh
            // touches no stale options; new options get IsDefault as they are added.
            this.Options.Clear();
            // If the stored name differs from the current one, the setter writes it straight back
            // to the registry and notifies.
            this.DefaultGroupName = this._registryIO.ReadDefaultGroupName();
            if (i_Repo != null)
            {
                if (i_Repo.IsValid())
                {
                    foreach (var groupName in i_Repo.GetEditableGroupNames())
                    {
                        // The defaults group is protected only for an XML repository; otherwise it
                        // is listed like any other group.
                        if ((groupName == i_DefaultsGroupLabel) && i_Repo.IsXml())
                        {
                            this.Options.Add(new GroupNameOption { Name = groupName, IsDefault = this.IsDefaultGroupName(groupName), IsProtected = true});
                        }
                        else
                        {
                            this.Options.Add(new GroupNameOption { Name = groupName, IsDefault = this.IsDefaultGroupName(groupName) });
                        }                        
                    }
                }

                // A non-XML repository always gets the defaults label appended as a protected,
                // non-default option, even when IsValid returned false.
                if (!i_Repo.IsXml())
                {
                    this.Options.Add(new GroupNameOption { Name = i_DefaultsGroupLabel, IsDefault = false, IsProtected = true });
                }
            }
            SetIsModified();
        }
        #endregion

        public string DefaultGroupName
        {
            get { return this.Get<string>(); }
            set
            {
                if (this.Set(value))
                {
                    // Every option is re-flagged, so exactly the options whose names match the new
                    // name, ignoring case, are marked default.
                    this.Options.ForEach(i_Option => i_Option.IsDefault = IsDefaultGroupName(i_Option.Name));
                    this._registryIO.WriteDefaultGroupName(value);
                    this.SetIsModified();
                }
            }
        }

        public bool IsDefaultGroupName(string i_GroupName)
        {
            // Uses a current-culture, case-insensitive comparison, unlike the ordinal one in
            // SetSelectedOption. A null i_GroupName throws NullReferenceException.
            return i_GroupName.Equals(DefaultGroupName, StringComparison.CurrentCultureIgnoreCase);
        }

        public bool IsDefaultGroupNameNotNullOrEmpty()
        {
            return IsGroupNameNotNullOrEmpty(this.DefaultGroupName);
        }

        public bool IsGroupNameNotNullOrEmpty(string iGroupName)
        {
            if(!string.IsNullOrEmpty(iGroupName))
            {
                return true;
            }

            return false;
        }

        private GroupNameOption DefaultItem { get { return this.Get<GroupNameOption>(); } set 
            { 
                this.Set(value);
                // A null item turns the default name into an empty string. When that changes the
                // name, the empty string is also written to the registry.
                this.DefaultGroupName = value != null ? value.Name : "";
            } 
        }

        #region Methods

        public void SetAsDefaultGroup()
        {
            this.DefaultItem = this.SelectedItem;
        }

        #endregion

        public GroupNameOption PreviousSelectedItem { get { return this.Get<GroupNameOption>(); } set 
            { 
                this.Set(value);
            } 
        }

        #region Selection Management

        public GroupNameOption SelectedItem { get
        {
            return this.Get<GroupNameOption>();
        } set 
            { 
                // PreviousSelectedItem is overwritten on every assignment, even when the value is
                // unchanged, so assigning item A twice leaves both Previous and Selected as A.
                PreviousSelectedItem = SelectedItem;
                if (this.Set(value))
                {
                    this.SetIsModified();
                }
            } 
        }

        private void SetIsModified()
        {
            if (Designer.IsInDesignModeStatic)
            {
                return;
            }

            this.RaisePropertyChanged(() => this.SelectedItem);
            this.RaisePropertyChanged(() => this.DefaultItem);
            IoC.Current.Container.GetInstance<IMediator>().NotifyColleagues(this.Notification, this);
        }

        public void SetSelectedOption(string i_GroupName)
        {
            if (Designer.IsInDesignModeStatic)
            {
                return;
            }

            if (this.Options != null && this.Options.Count > 0)
            {
                GroupNameOption selectedOption = this.Options.FirstOrDefault(i_Option => string.Equals(
                    i_Option.Name, i_GroupName, StringComparison.OrdinalIgnoreCase));
                // An unmatched or null name falls back to the first option; a null or empty list
                // leaves the selection alone.
                this.SelectedItem = selectedOption ?? this.Options[0];
            }
        }

        public void SelectDefaultOption()
        {
            if (Designer.IsInDesignModeStatic)
            {
                return;
            }

            // Reads the registry afresh rather than using the DefaultGroupName property.
            this.SetSelectedOption(this._registryIO.ReadDefaultGroupName());
           
        }
        #endregion
    }
}
