/*
 * Holds the values a modal window binds to for temperature compensation, backed by a native
 * presentation object in a TemperatureCompensationMachineLayerNativeContainer. The view binds to
 * string sensor and coefficient values for the X, Y and Z scales and for the part, to flags such
 * as IsScaleCelsius and IsManualModeAllowed, and to a list of default part sensors. Most setters
 * store the value and raise PropertyChanged only when it differs from the old one. Cancelling
 * clears ModalResult and calls CloseWindow; Dispose releases the property-changed registration and
 * then the native container.
 */
using System;
using System.Collections.ObjectModel;
using Presentation;
using PcDmisShared.Extensions;
using PcDmisShared.Commands;
using PcDmisShared;

namespace PcDmisViewModels
{
    /// <summary>
    /// The hook and modal interfaces are served by hwndSourceHook, getPresentationBase, ModalResult
    /// and CloseWindow.
    /// </summary>
    public class TemperatureCompensationMachineLayerViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
    {
        /// <summary>
        /// Owns the native presentation object; getPresentationBase reads its pointer and Dispose
        /// releases it last.
        /// </summary>
        private readonly unsafe TemperatureCompensationMachineLayerNativeContainer nativeLayer;

        private unsafe readonly NativePropertyChangedContainer propertyChangedRegister;

        private Action closeWindow;

        private RelayCommand okCommand;

        private RelayCommand cancelCommand;

        private bool modalResult = false;

        private ObservableCollection<string> defaultPartSensors;

        private bool isCelsius;

        private bool useChangeableProbes;

        private bool isPortable;

        private bool isThirdParty;

        private bool showDefaultPartSensorLabel;

        private bool isManualModeAllowed;

        private bool useMixedTempSensors;

        private int defaultPartSensorsIndex;

        private string defaultPartSensorsLabel;

        private string scaleXSensors;

        private string scaleYSensors;

        private string scaleZSensors;

        private string partSensors;

        private string scaleXCte;

        private string scaleYCte;

        private string scaleZCte;

        /// <summary>
        /// Callback the view supplies to close its window; onCancel invokes it, so it must be
        /// assigned before a cancel happens.
        /// </summary>
        public virtual Action CloseWindow
        {
            get
            {
                return closeWindow;
            }

            set
            {
                closeWindow = value;
            }
        }

        /// <summary>
        /// Plain field access with no change notification; onCancel sets it to false before
        /// closing.
        /// </summary>
        public virtual bool ModalResult
        {
            get
            {
                return modalResult;
            }

            set
            {
                modalResult = value;
            }
        }

        /// <summary>
        /// Casts the interface pointer to the base type; GetPointer skips the disposed check, so
        /// this still returns the stored pointer after Dispose.
        /// </summary>
        public unsafe virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)nativeLayer.GetPointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            // Keeps this view model reachable until the hook returns; the hook always returns
            // zero.
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return cancelCommand;
            }
        }

        public virtual RelayCommand OkCommand
        {
            get
            {
                return okCommand;
            }
        }

        /// <summary>
        /// Unlike the other setters, assigning a new collection raises no PropertyChanged here.
        /// IsMultiplePartSensors reads its Count, so the collection must not be null when that
        /// property is read.
        /// </summary>
        public ObservableCollection<string> DefaultPartSensors
        {
            get
            {
                return defaultPartSensors;
            }

            set
            {
                defaultPartSensors = value;
            }
        }

        /// <summary>
        /// Get-only, so a binding cannot write a selected index back through this property.
        /// </summary>
        public int DefaultPartSensorsIndex
        {
            get
            {
                return defaultPartSensorsIndex;
            }
            
        }

        public string ScaleXSensors
        {
            get
            {
                return scaleXSensors;
            }

            set
            {
                // For strings, == compares values ordinally. Re-setting equal text raises nothing,
                // but null and an empty string count as different, so switching between them
                // raises PropertyChanged. The Y, Z, part sensor and coefficient setters below
                // follow the same pattern.
                bool isSame = ( scaleXSensors == value );
                scaleXSensors = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("ScaleXSensors");
                }
            }
        }

        public string ScaleYSensors
        {
            get
            {
                return scaleYSensors;
            }

            set
            {
                bool isSame = ( scaleYSensors == value );
                scaleYSensors = value;
                
                if( isSame == false )
                { 
                    RaisePropertyChanged("ScaleYSensors");
                }
            }
        }

        public string ScaleZSensors
        {
            get
            {
                return scaleZSensors;
            }

            set
            {
                bool isSame = ( scaleZSensors == value );
                scaleZSensors = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("ScaleZSensors");
                }
            }
        }

        public string PartSensors
        {
            get
            {
                return partSensors;
            }

            set
            {
                bool isSame = ( partSensors == value );
                partSensors = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("PartSensors");
                }
            }
        }

        public string ScaleXCoefficient
        {
            get
            {
                return scaleXCte;
            }

            set
            {
                bool isSame = ( scaleXCte == value );
                scaleXCte = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("ScaleXCoefficient");
                }
            }
        }

        public string ScaleYCoefficient
        {
            get
            {
                return scaleYCte;
            }

            set
            {
                bool isSame = ( scaleYCte == value );
                scaleYCte = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("ScaleYCoefficient");
                }
            }
        }

        public string ScaleZCoefficient
        {
            get
            {
                return scaleZCte;
            }

            set
            {
                bool isSame = ( scaleZCte == value );
                scaleZCte = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("ScaleZCoefficient");
                }
            }
        }

        public bool IsScaleCelsius
        {
            get
            {
                return isCelsius;
            }

            set
            {
                // For a bool this check means a toggle raises one notification, while assigning
                // the current value raises none.
                bool isSame = ( isCelsius == value );
                isCelsius = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("IsScaleCelsius");
                }
            }
        }

        public bool IsManualModeAllowed
        {
            get
            {
                return isManualModeAllowed;
            }

            set
            {
                bool isSame = ( isManualModeAllowed == value );
                isManualModeAllowed = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("IsManualModeAllowed");
                }
            }
        }

        public bool IsMultiplePartSensors
        {
            get
            {
                // True only for two or more entries: 2 gives true, while 1 or 0 gives false; a
                // null DefaultPartSensors throws NullReferenceException here.
                bool isMultipleSensors = DefaultPartSensors.Count > 1;
                return isMultipleSensors;
            }
        }

        public bool ShowDefaultPartSensorLabel
        {
            get
            {
                return showDefaultPartSensorLabel;
            }

            set
            {
                bool isSame = ( showDefaultPartSensorLabel == value );
                showDefaultPartSensorLabel = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("ShowDefaultPartSensorLabel");
                }
            }
        }

        public string DefaultPartSensorsLabel
        {
            get
            {
                return defaultPartSensorsLabel;
            }

            set
            {
                bool isSame = ( defaultPartSensorsLabel == value );
                defaultPartSensorsLabel = value;

                if( isSame == false )
                { 
                    RaisePropertyChanged("DefaultPartSensorsLabel");
                }
            }
        }

        /// <summary>
        /// ModalResult is set before CloseWindow, so it already reads false when the window closes;
        /// a null CloseWindow throws NullReferenceException at the call.
        /// </summary>
        private void onCancel()
        {
            ModalResult = false;
            CloseWindow();
        }

        public void ReleaseManagedResources()
        {
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Each step sits in a finally, so the property-changed registration and then the
                // native container are still disposed if an earlier step throws; with disposing
                // false nothing is released.
                try
                {
                    ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        ((IDisposable)propertyChangedRegister).Dispose();
                    }
                    finally
                    {
                        nativeLayer.Dispose();
                    }
                }
            }
        }

        public sealed override void Dispose()
        {
            // Runs the managed teardown, then suppresses finalization of this object.
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
