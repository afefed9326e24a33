namespace PcDmisViewModels
{
    using System;
    using System.Collections.ObjectModel;
    using Cannoli.v5_0.Base.ViewModels.Raw;
    using Cannoli.v5_0.Base.ViewModels.Raw;
    using PcDmisShared;
    using PcDmisShared.Commands;
    using Presentation;

    /// <summary>
    /// Main ViewModel for msevariant behavior
    /// </summary>
    public partial class MSESelectionModeLabelViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        private readonly MseSelectionModeLabelNativeHandle nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;

       private int selectedTypeValue;
        private RelayCommand cancelCommand;
        private RelayCommand applyCommand;
        private RelayCommand applyAllCommand;
        private RelayCommand propertiesCommand;
        private RelayCommand saveAsDefaultCommand;
        private RelayCommand changeFeatureCommand;
        private RelayCommand swapCommand;
        private bool parameterListVisible;
        private bool propertiesButtonChecked;
        private bool propertiesButtonEnabled;
        private bool userDefinedStrategyActive;
        /// <summary>
        /// Holds the list visibility as it was right after the last Properties toggle.
        /// </summary>
        private bool savedParameterListVisible;

        /// <summary>
        /// Gets or sets a method used for closing the dialog box associated with this view model
        /// </summary>
        public virtual Action CloseWindow { get; set; }

        /// <summary>
        /// Gets a pointer to native presenter logic object
        /// </summary>
        /// <returns> Returns pointer to native presenter logic base object</returns>
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            // GetNativePointer skips the disposed check, so the result must not be used after this
            // view model is disposed.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        /// <summary>
        /// Window-message hook that handles no messages; it always returns zero.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        /// <summary>
        /// Gets command that is called when user clicks on the "Cancel" button
        /// </summary>
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Apply" button
        /// </summary>
        public virtual RelayCommand ApplyCommand
        {
            get
            {
                return this.applyCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Apply All" button
        /// </summary>
        public virtual RelayCommand ApplyAllCommand
        {
            get
            {
                return this.applyAllCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Properties" button
        /// </summary>
        public virtual RelayCommand PropertiesCommand
        {
            get
            {
                return this.propertiesCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Default" button
        /// </summary>
        public virtual RelayCommand SaveAsDefault
        {
            get
            {
                return this.saveAsDefaultCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Change Feature" button
        /// </summary>
        public virtual RelayCommand ChangeFeatureCommand
        {
            get
            {
                return this.changeFeatureCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Swap" button
        /// </summary>
        public virtual RelayCommand SwapCommand
        {
            get
            {
                return this.swapCommand;
            }
        }

        /// <summary>
        /// Gets and sets the parameter that is selected in DataGrid
        /// </summary>
        public MSEParameterField SelectedParameter
        {
            get
            {
                return null;
            }

            set
            {
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the properties button is checked
        /// </summary>
        public bool PropertiesButtonChecked
        {
            get
            {
                return this.propertiesButtonChecked;
            }

            set
            {
                this.propertiesButtonChecked = value;
                this.RaisePropertyChanged("PropertiesButtonChecked");
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the properties button is enabled
        /// </summary>
        public bool PropertiesButtonEnabled
        {
            get
            {
                return this.propertiesButtonEnabled;
            }

            set
            {
                this.propertiesButtonEnabled = value;
                this.RaisePropertyChanged("PropertiesButtonEnabled");
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the dimension list is visible in the window
        /// </summary>
        public bool ParameterListVisible
        {
            get
            {
                return this.parameterListVisible;
            }

            set
            {
                this.parameterListVisible = value;
                this.RaisePropertyChanged("ParameterListVisible");
            }
        }

        /// <summary>
        /// Sets a value indicating whether the swap button is enabled
        /// </summary>
        public bool SwapButtonEnabled
        {
            set
            {
                this.RaisePropertyChanged("SwapButtonEnabled");
            }
        }


        #region Public functions

        /// <summary>
        /// Called when user clicks properties button
        /// </summary>
        public void onProperties()
        {
            // Both toggles go through the properties so each raises change notification.
            this.PropertiesButtonChecked = !this.PropertiesButtonChecked;
            this.ParameterListVisible = !this.parameterListVisible;
            // This is read after the toggle, so the saved value is the new visibility. For
            // example, a hidden list becomes visible and true is saved.
            this.savedParameterListVisible = this.ParameterListVisible;
        }

        /// <summary>
        /// Releases resources held by this view model
        /// </summary>
        public void ReleaseResources()
        {
        }

        /// <summary>
        /// Releases the view model and its native objects
        /// </summary>
        public sealed override void Dispose()
        {
            // SuppressFinalize stops finalization for this object once it has been released
            // explicitly.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion

        /// <summary>
        /// Releases the view model and its native objects
        /// </summary>
        /// <param name="disposing">true when called from Dispose</param>
        protected virtual void Dispose(bool disposing)
        {
            // Each step runs even if an earlier one throws, and the native handle is released
            // last. If two steps throw, the later exception replaces the earlier one.
            if (disposing)
            {
                try
                {
                    this.ReleaseResources();
                }
                finally
                {
                    try
                    {
                        this.propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        this.nativeLayer.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Closes the window from dialogue box
        /// </summary>
        private void onClose()
        {
            // CloseWindow must be assigned before this runs. Invoking a null delegate throws
            // NullReferenceException.
            this.CloseWindow();
        }

        /// <summary>
        /// Data type for display parameters data
        /// </summary>
        public class MSEParameterField : ViewModelBase
        {
            private string param;
            private string paramName;
            private string paramType;
            private string paramMinimumValue;
            private bool paramError;
            private bool smart;
            private bool smartable;

            /// <summary>
            /// the main view model used for updating user selection
            /// </summary>
            protected MSESelectionModeLabelViewModel parentViewModel;

            /// <summary>
            /// Initializes a new instance of the <see cref="MSEParameterField"/> class.
            /// </summary>
            /// <param name="mainViewModel"> main view model with control data</param>
            public MSEParameterField(MSESelectionModeLabelViewModel mainViewModel)
            {
                this.parentViewModel = mainViewModel;
            }

            /// <summary>
            /// Used to determine if this field is the same as another field
            /// </summary>
            /// <param name="_field">MSEParameterField the field to check</param>
            /// <returns>true if the fields are the same</returns>
            public bool isSameField(MSEParameterField _field)
            {
                // Compares name, type and error flag only. Two fields with different Param values
                // still count as the same. A null argument throws NullReferenceException.
                if (this.ParamName == _field.ParamName &&
                    this.ParamType == _field.ParamType &&
                    this.ParamError == _field.ParamError)
                {
                    return true;
                }

                return false;
            }

            /// <summary>
            /// Gets or sets param value
            /// </summary>
            public string Param
            {
                get
                {
                    return this.param;
                }

                set
                {
                    // The first value stored while the field is null is taken without calling back
                    // the parent. Only later changes reach updateParams, so filling a field does
                    // not count as a user edit.
                    if (this.param == null)
                    {
                        this.param = value;
                        this.RaisePropertyChanged("Param");
                    }
                    else
                    {
                        // An unchanged value raises nothing and does not call the parent. The
                        // parent is updated before the change notification is raised.
                        if (this.param != value)
                        {
                            this.param = value;

#if NATIVE_HOST // left out: the parameters go to the host's native selection logic
                            if (this.parentViewModel != null)
                            {
                                this.parentViewModel.updateParams(this);
                            }
#endif

                            this.RaisePropertyChanged("Param");
                        }
                    }
                }
            }

            /// <summary>
            /// Gets or sets param name
            /// </summary>
            public string ParamName
            {
                get
                {
                    return this.paramName;
                }

                set
                {
                    this.paramName = value; this.RaisePropertyChanged("ParamName");
                }
            }

            /// <summary>
            /// Gets or sets param type
            /// </summary>
            public string ParamType
            {
                get
                {
                    return this.paramType;
                }

                set
                {
                    this.paramType = value;
                    this.RaisePropertyChanged("ParamType");
                }
            }

            /// <summary>
            /// Gets or sets param minimum valueused to check user input
            /// </summary>
            public string ParamMinimumValue
            {
                get
                {
                    return this.paramMinimumValue;
                }

                set
                {
                    this.paramMinimumValue = value;
                    this.RaisePropertyChanged("ParamMinimumValue");
                }
            }

            /// <summary>
            /// Gets or sets a value indicating whether param value is invalid.
            /// </summary>
            public bool ParamError
            {
                get { return this.paramError; }
                set
                {
                    // Every assignment overwrites the parent's OK and Apply All enabled states,
                    // whichever field it comes from. For example, true disables both buttons and
                    // false enables them.
                    this.paramError = value;
                    if (this.parentViewModel != null)
                    {
                        this.parentViewModel.OKButtonEnabled = !value;
                        this.parentViewModel.ApplyAllButtonEnabled = !value;
                    }

                    this.RaisePropertyChanged("ParamError");
                }
            }

            /// <summary>
            /// Gets or sets a value indicating to select apply all or Apply.
            /// </summary>
            public bool Smartable
            {
                get { return this.smartable; }
                set
                {
                    this.smartable = value;
                    this.RaisePropertyChanged("Smartable");
                }
            }

            /// <summary>
            /// Gets or sets a value indicating whether the OK button will use smart update.
            /// </summary>
            public bool Smart
            {
                get
                {
                    return this.smart;
                }

                set
                {
                    // Only a real change is acted on. The parent is told only when Param already
                    // has a value, so a change made before a value is loaded is just stored.
                    if (this.smart != value)
                    {
                        this.smart = value;
#if NATIVE_HOST // left out: the parameters go to the host's native selection logic
                        if (this.parentViewModel != null)
                        {
                            if (this.Param != null)
                            {
                                this.parentViewModel.updateSmartParams(this);
                            }
                        }
#endif

                        this.RaisePropertyChanged("Smart");
                    }
                }
            }
        }

        /// <summary>
        /// Data type used for displaying pull down menu with parameter information
        /// </summary>
        public class ComboParameterField : MSEParameterField
        {
            private ObservableCollection<string> toggleList;

            /// <summary>
            /// Initializes a new instance of the <see cref="ComboParameterField"/> class.
            /// </summary>
            /// <param name="mainViewModel">main view model with user input information</param>
            public ComboParameterField(MSESelectionModeLabelViewModel mainViewModel)
                : base(mainViewModel)
            {
            }

            /// <summary>
            /// Gets or sets the list of toggle values
            /// </summary>
            public ObservableCollection<string> ToggleList
            {
                get
                {
                    return this.toggleList;
                }

                set
                {
                    // Replacing the list raises no change notification. Changes made inside the
                    // ObservableCollection still notify on their own.
                    this.toggleList = value;
                }
            }
        }

        /// <summary>
        /// A userdefined parameter field that has 2 spinners, one for percentage of distance from sample and
        /// one for search distance from targed point.
        /// </summary>
        public class UserDefinedParameterField : MSEParameterField
        {
            private int paramPercentageValue;
            
            /// <summary>
            /// Initializes a new instance of the <see cref="UserDefinedParameterField"/> class.
            /// </summary>
            /// <param name="mainViewModel">main view model with user input information</param>
            public UserDefinedParameterField(MSESelectionModeLabelViewModel mainViewModel)
                : base(mainViewModel)
            {
            }

            /// <summary>
            /// Gets or sets percentage value
            /// </summary>
            public int ParamPercentageValue
            {
                get
                {
                    return this.paramPercentageValue;
                }

                set
                {
                    // Stored as given, with no range check, and not passed to the parent view
                    // model.
                    this.paramPercentageValue = value;
                    this.RaisePropertyChanged("ParamPercentageValue");
                }
            }
        }
    }
}
