/*
 * Backs a modal temperature-reading dialog. The view binds to X, Y, Z and part temperatures,
 * nominal and tolerance values, report outputs and a list of part sensors. Checking the default
 * part sensor, when several part sensors exist, disables and unchecks every sensor except the
 * default, and then rebuilds the displayed list from the master list so bound views refresh.
 * DefaultSensorLabel picks its caption from a fixed priority of probe and part settings. The host
 * supplies CloseWindow and ModalResult. Dispose releases managed resources, the property-change
 * registration and the native container, in that order.
 */
using Presentation;
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.ExceptionServices;
using PcDmisShared.Properties;
using System.Windows.Interop;
using System.Windows;
using System.Collections.ObjectModel;

namespace PcDmisViewModels
{
    /// <summary>
    /// One row in the part-sensor list. SensorNumber must parse as an integer, because
    /// UpdatePartSensorsState compares it with the default sensor number.
    /// </summary>
    public class SensorDataElement
    {
        public string SensorNumber { get; set; }
        public bool IsDefault { get; set; }
        public bool IsChecked { get; set; }
        public bool IsEnabled { get; set; }
    }

    public partial class ReadTemperatureViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel
    {
        #region Fields
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;
        private string selectedComponent;

        private Action closeWindow;
        private Boolean modalResult;
        /// <summary>
        /// Collection the view binds to through Sensors; UpdatePartSensorsState empties it and
        /// refills it from sensors.
        /// </summary>
        private ObservableCollection<SensorDataElement> displayedSensors;
        private ObservableCollection<String> reportOutputs;
        private int partSensorsIndex;
        private int reportOutputsIndex;
        /// <summary>
        /// Sensor number compared against each SensorNumber after integer conversion, to decide
        /// which row stays checked.
        /// </summary>
        private int defaultPartSensor;

        double xTemperature;
        double yTemperature;
        double zTemperature;
        double partTemperature;
        double minusTolerance;
        double plusTolerance;
        double nominalTemperature;

        /// <summary>
        /// Flags read by DefaultSensorLabel in the order changeable probes, portable,
        /// part-temperature variable.
        /// </summary>
        Boolean hasPartTempVariable;
        private Boolean hasChangeableProbes;
        private string partTempVariableName;
        Boolean isPortable;
        bool isDefaultPartSensorChecked;
        bool isDefaultPartSensorEnabled;
        bool isMultiplePartSensors;

        /// <summary>
        /// Visibility flags whose setters raise PropertyChanged only when the value actually
        /// changes.
        /// </summary>
        private bool isXTemperatureVisible;
        private bool isYTemperatureVisible;
        private bool isZTemperatureVisible;
        private bool isPartTemperatureVisible;

        /// <summary>
        /// Master list whose elements UpdatePartSensorsState edits; the displayed collection is
        /// refilled from it, element by element.
        /// </summary>
        private ObservableCollection<SensorDataElement> sensors;

        private readonly NativePropertyChangedContainer propertyChangedRegister;

        private readonly ReadTemperatureNativeContainer nativeLayer;

        #endregion
        // --------------------------------------------------------------------------------
        #region Methods
        public virtual Action CloseWindow
        {
            get
            {
                return this.closeWindow;
            }

            set
            {
                this.closeWindow = value;
            }
        }

        public virtual Boolean ModalResult
        {
            get
            {
                return this.modalResult;
            }

            set
            {
                this.modalResult = value;
            }
        }

        public unsafe virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }
        #endregion
        // --------------------------------------------------------------------------------
        #region Properties
        public ObservableCollection<SensorDataElement> Sensors
        {
            // Returns the displayed collection, not the master sensors list; assigning it raises
            // no notification.
            get
            {
                return this.displayedSensors;
            }

            set
            {
                this.displayedSensors = value;
            }
        }

        public ObservableCollection<String> ReportOutputs
        {
            get
            {
                return this.reportOutputs;
            }

            set
            {
                this.reportOutputs = value;
            }
        }

        /// <summary>
        /// Plain storage: the setters here and for the other value properties below store the value
        /// without raising PropertyChanged.
        /// </summary>
        public int PartSensorsIndex
        {
            get
            {
                return this.partSensorsIndex;
            }

            set
            {
                partSensorsIndex = value;
            }
        }

        public int ReportOutputsIndex
        {
            get
            {
                return this.reportOutputsIndex;
            }

            set
            {
                reportOutputsIndex = value;
            }
        }

        public double XTemperature
        {
            get
            {
                return xTemperature;
            }

            set
            {
                xTemperature = value;
            }
        }

        public double YTemperature
        {
            get
            {
                return yTemperature;
            }

            set
            {
                yTemperature = value;
            }
        }

        public double ZTemperature
        {
            get
            {
                return this.zTemperature;
            }

            set
            {
                zTemperature = value;
            }
        }

        public double PartTemperature
        {
            get
            {
                return this.partTemperature;
            }

            set
            {
                this.partTemperature = value;
            }
        }

        public double MinusTolerance
        {
            get
            {
                return this.minusTolerance;
            }

            set
            {
                this.minusTolerance = value;
            }
        }

        public double PlusTolerance
        {
            get
            {
                return this.plusTolerance;
            }

            set
            {
                this.plusTolerance = value;
            }
        }

        public double NominalTemperature
        {
            get
            {
                return this.nominalTemperature;
            }

            set
            {
                this.nominalTemperature = value;
            }
        }

        /// <summary>
        /// Picks the first true flag in a fixed order. For example, with hasChangeableProbes and
        /// isPortable both true the changeable-probes caption wins. With only hasPartTempVariable
        /// true, the label is the part-temperature caption, a space, then the variable name. With
        /// all three flags false, the default caption is used.
        /// </summary>
        public string DefaultSensorLabel
        {
            get
            {
                if (this.hasChangeableProbes == true)
                {
                    return PcDmisShared.Properties.Resources.ChangeableProbesLabel;
                }
                else if (this.isPortable == true)
                {
                    return PcDmisShared.Properties.Resources.PortableLabel;
                }
                else if (this.hasPartTempVariable == true)
                {
                    return PcDmisShared.Properties.Resources.PartTempVariable + " " + partTempVariableName;
                }
                else
                {
                    return PcDmisShared.Properties.Resources.Default;
                }
            }
        }

        public bool IsDefaultPartSensorChecked
        {
            get
            {
                return this.isDefaultPartSensorChecked;
            }

            // With several part sensors, the new value drives which sensors are enabled and
            // checked, and the view is told Sensors changed. IsMultiplePartSensors is announced in
            // every case.
            set
            {
                isDefaultPartSensorChecked = value;

                if (this.IsMultiplePartSensors == true)
                {                    
                    // Must run before the Sensors notification, so the view rereads a list that is
                    // already rebuilt.
                    UpdatePartSensorsState(value);

                    this.RaisePropertyChanged("Sensors");
                }

                this.RaisePropertyChanged("IsMultiplePartSensors");
            }
        }

        public bool IsDefaultPartSensorEnabled
        {
            get
            {
                return this.isDefaultPartSensorEnabled;
            }

            set
            {
                isDefaultPartSensorEnabled = value;
            }
        }

        public bool IsMultiplePartSensors
        {
            get
            {
                return this.isMultiplePartSensors;
            }

            set
            {
                isMultiplePartSensors = value;
            }
        }

        public RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        public bool IsXTemperatureVisible
        {
            get
            {
                return this.isXTemperatureVisible;
            }
            set
            {
                // Raising only on change avoids redundant binding updates; the Y, Z and part
                // setters below follow the same rule.
                if (this.isXTemperatureVisible != value)
                {
                    this.isXTemperatureVisible = value;
                    this.RaisePropertyChanged("IsXTemperatureVisible");
                }
            }
        }
        public bool IsYTemperatureVisible
        {
            get
            {
                return this.isYTemperatureVisible;
            }
            set
            {
                if (this.isYTemperatureVisible != value)
                {
                    this.isYTemperatureVisible = value;
                    this.RaisePropertyChanged("IsYTemperatureVisible");
                }
            }
        }

        public bool IsZTemperatureVisible
        {
            get
            {
                return this.isZTemperatureVisible;
            }
            set
            {
                if (this.isZTemperatureVisible != value)
                {
                    this.isZTemperatureVisible = value;
                    this.RaisePropertyChanged("IsZTemperatureVisible");
                }
            }
        }

        public bool IsPartTemperatureVisible
        {
            get
            {
                return this.isPartTemperatureVisible;
            }
            set
            {
                if (this.isPartTemperatureVisible != value)
                {
                    this.isPartTemperatureVisible = value;
                    this.RaisePropertyChanged("IsPartTemperatureVisible");
                }
            }
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        /// Handles no window message and returns zero for all input.
        /// </summary>
        public virtual IntPtr hwndSourceHook(Int32 msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr hresult = new IntPtr(0);

            return hresult;
        }

        #endregion
        // --------------------------------------------------------------------------------
        #region Private helper methods

        private void UpdatePartSensorsState(bool state)
        {
            // For state true, every sensor is disabled and only the default one is checked.
            // Example: default 2 and sensors 1, 2, 3 leave only sensor 2 checked. For state false,
            // all sensors are enabled and none are checked.
            for (int i=0; i<this.sensors.Count; i++)
            {
                this.sensors[i].IsEnabled = !state;
                // IsChecked reads the just-assigned IsEnabled, so a sensor can be checked only
                // while it is disabled. Convert.ToInt32 turns a null number into 0 and throws
                // FormatException for non-numeric text.
                this.sensors[i].IsChecked = (Convert.ToInt32(this.sensors[i].SensorNumber) == this.defaultPartSensor) && !this.sensors[i].IsEnabled;
            }

            // Clearing and re-adding raises collection-change events, so the view redraws rows
            // whose plain properties changed without notification.
            this.Sensors.Clear();

            for (int i = 0; i < this.sensors.Count; i++)
            {
                this.Sensors.Add(this.sensors[i]);
            }
        }
        #endregion
    }

    public partial class ReadTemperatureViewModel
    {
        // -------------------------------------------------------------------------------- 
        #region Finalizers
        public void ReleaseManagedResources()
        {
        }

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            // Each cleanup step sits in the finally of the previous one, so the native container
            // is disposed even when an earlier step throws.
            if (disposing)
            {
                try
                {
                    this.ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        this.propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        try
                        {
                            this.nativeLayer.Dispose();
                        }
                        finally
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sealed, so subclasses extend cleanup through Dispose(bool). SuppressFinalize and
        /// KeepAlive skip finalization and keep the object reachable until cleanup completes.
        /// </summary>
        public override sealed void Dispose()
        {
            this.Dispose(true);

            GC.SuppressFinalize(this);

            GC.KeepAlive(this);
        }

        #endregion
    }
}
