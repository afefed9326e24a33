/*
 * A modal dialog view model for temperature-compensation routine settings. It holds the method,
 * material and part-sensor lists with their selected indices, the threshold strings, and a sensor
 * list exposed for binding. Index, threshold and flag setters store the value but notify only when
 * it differs. Setting the default-part-sensor checkbox with multiple sensors reruns
 * updatePartSensorsState, which updates each source sensor and refills the displayed collection.
 * Dispose(true) releases the property-changed registration and then the native container.
 */
using System;
using System.Collections.ObjectModel;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using PcDmisShared;
using PcDmisShared.Commands;
using PcDmisShared.Properties;
using Presentation;

namespace PcDmisViewModels
{
	public class TemperatureCompensationRoutineLayerViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
	{
		private readonly TemperatureCompensationRoutineLayerNativeContainer nativeLayer;

		private readonly NativePropertyChangedContainer propertyChangedRegister;

		private RelayCommand okCommand;

		private RelayCommand cancelCommand;

		private RelayCommand materialChangedCommand;

		private string selectedComponent;

		private Action closeHelper;

		private bool modalResult;

		private ObservableCollection<string> methods;

		private ObservableCollection<string> materials;

		private ObservableCollection<int> partSensors;

		/// <summary>
		/// This is the collection exposed as Sensors. updatePartSensorsState clears it and refills
		/// it from sensors.
		/// </summary>
		private ObservableCollection<SensorDataElement> displayedSensors;

		private int methodIndex;

		private int materialIndex;

		private int partSensorsIndex;

		private double coefficient;

		private string lowThreshold;

		private string highThreshold;

		private bool isDefaultPartSensorCheked;

		private bool isDefaultPartSensorEnabled;

		private bool isMultiplePartSensors;

		/// <summary>
		/// This source list is read by updatePartSensorsState, so it must be non-null before
		/// IsDefaultPartSensorCheked is set while IsMultiplePartSensors is true.
		/// </summary>
		private ObservableCollection<SensorDataElement> sensors;

		/// <summary>
		/// This is compared with each sensor's SensorNumber after converting that string to int.
		/// </summary>
		private int defaultPartSensor;

		private bool allowWarningLimits;

		private bool previousAllowWarningLimits;

		private string previousLowThreshold;

		private string previousHighThreshold;

		private bool hasPartTempVariable;

		private bool hasChangeableProbes;

		private string partTempVariableName;

		private bool isPortable;

		private bool isThirdParty;

		private bool useMixedPartSensors;

		public virtual Action CloseWindow
		{
			get
			{
				return this.closeHelper;
			}
			set
			{
				this.closeHelper = value;
			}
		}

		public virtual bool ModalResult
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.modalResult;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.modalResult = value;
			}
		}

		public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
		{
			return (Presentation.PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
		}

		public unsafe ObservableCollection<string> Methods
		{
			get
			{
				return this.methods;
			}
			set
			{
				this.methods = value;
			}
		}

		public unsafe ObservableCollection<string> Materials
		{
			get
			{
				return this.materials;
			}
			set
			{
				this.materials = value;
			}
		}

		public unsafe ObservableCollection<int> PartSensors
		{
			get
			{
				return this.partSensors;
			}
			set
			{
				this.partSensors = value;
			}
		}

		/// <summary>
		/// Assigning a new collection here raises no PropertyChanged of its own.
		/// </summary>
		public unsafe ObservableCollection<SensorDataElement> Sensors
		{
			get
			{
				return this.displayedSensors;
			}
			set
			{
				this.displayedSensors = value;
			}
		}

		/// <summary>
		/// The value is always stored, but "MethodIndex" is raised only on a real change; for
		/// example, setting 2 while already 2 raises nothing.
		/// </summary>
		public unsafe int MethodIndex
		{
			get
			{
				return this.methodIndex;
			}
			set
			{
				int changed;
				if (this.methodIndex == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				this.methodIndex = value;
				if (changed != 0)
				{
					this.RaisePropertyChanged("MethodIndex");
				}
			}
		}

		public unsafe int MaterialIndex
		{
			get
			{
				return this.materialIndex;
			}
			set
			{
				int changed;
				if (this.materialIndex == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				this.materialIndex = value;
				if (changed != 0)
				{
					this.RaisePropertyChanged("MaterialIndex");
				}
			}
		}

		public unsafe int PartSensorsIndex
		{
			get
			{
				return this.partSensorsIndex;
			}
			set
			{
				int changed;
				if (this.partSensorsIndex == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				this.partSensorsIndex = value;
				if (changed != 0)
				{
					this.RaisePropertyChanged("PartSensorsIndex");
				}
			}
		}

		public unsafe string LowThreshold
		{
			get
			{
				return this.lowThreshold;
			}
			set
			{
				// String != compares by value, so "5" to "5" raises nothing, while null to ""
				// counts as a change.
				bool changed = this.lowThreshold != value;
				this.lowThreshold = value;
				if (changed)
				{
					this.RaisePropertyChanged("LowThreshold");
				}
			}
		}

		public unsafe string HighThreshold
		{
			get
			{
				return this.highThreshold;
			}
			set
			{
				bool changed = this.highThreshold != value;
				this.highThreshold = value;
				if (changed)
				{
					this.RaisePropertyChanged("HighThreshold");
				}
			}
		}

		public unsafe string Coefficient
		{
			set
			{
			}
		}

		/// <summary>
		/// The label is rebuilt on every read from the localized Default resource and wrapped as a
		/// leading space, "(", the text, and ")".
		/// </summary>
		public unsafe string DefaultSensorLabelMultipleSensors
		{
			get
			{
				string @default = Resources.Default;
				string result = " (" + @default + ")";
				GC.KeepAlive(this);
				return result;
			}
		}

		public unsafe bool IsDefaultPartSensorCheked
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.isDefaultPartSensorCheked;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				// The value is stored without comparison. Sensors are recomputed and "Sensors"
				// raised only when multiple part sensors are on.
				this.isDefaultPartSensorCheked = value;
				if (this.IsMultiplePartSensors)
				{
					this.updatePartSensorsState(value);
					this.RaisePropertyChanged("Sensors");
				}
				// This raises "IsMultiplePartSensors" rather than "IsDefaultPartSensorCheked", and
				// it does so on every set.
				this.RaisePropertyChanged("IsMultiplePartSensors");
			}
		}

		public unsafe bool IsDefaultPartSensorEnabled
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.isDefaultPartSensorEnabled;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				int changed;
				if (this.isDefaultPartSensorEnabled == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				this.isDefaultPartSensorEnabled = value;
				if (changed != 0)
				{
					this.RaisePropertyChanged("IsDefaultPartSensorEnabled");
				}
			}
		}

		public unsafe bool IsMultiplePartSensors
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.isMultiplePartSensors;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				int changed;
				if (this.isMultiplePartSensors == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				this.isMultiplePartSensors = value;
				if (changed != 0)
				{
					this.RaisePropertyChanged("IsMultiplePartSensors");
				}
			}
		}

		/// <summary>
		/// This property is read-only here, and no shown member assigns allowWarningLimits.
		/// </summary>
		public unsafe bool AllowWarningLimits
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.allowWarningLimits;
			}
		}

		public unsafe RelayCommand OkCommand
		{
			get
			{
				return this.okCommand;
			}
		}

		public unsafe RelayCommand MaterialChangedCommand
		{
			get
			{
				return this.materialChangedCommand;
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
		/// This returns IntPtr zero for every message, ignoring all three arguments.
		/// </summary>
		public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
		{
			IntPtr intPtr = new IntPtr(0);
			IntPtr result = intPtr;
			GC.KeepAlive(this);
			return result;
		}

		/// <summary>
		/// With state true, every sensor is disabled and only the one whose number equals
		/// defaultPartSensor is checked. With state false, every sensor is enabled and therefore
		/// unchecked. For example, sensors "1","2","3" with default 2 and state true end up all
		/// disabled, with only "2" checked.
		/// </summary>
		private unsafe void updatePartSensorsState([MarshalAs(UnmanagedType.U1)] bool state)
		{
			int i = 0;
			// The count guard makes an empty list skip the do-while entirely.
			if (0 < this.sensors.Count)
			{
				do
				{
					this.sensors[i].IsEnabled = !state;
					SensorDataElement sensor = this.sensors[i];
					bool isChecked;
					// Convert.ToInt32 throws FormatException on a non-numeric SensorNumber and
					// turns null into 0, so a null number matches a default of 0.
					if (Convert.ToInt32(this.sensors[i].SensorNumber) == this.defaultPartSensor && !this.sensors[i].IsEnabled)
					{
						isChecked = true;
					}
					else
					{
						isChecked = false;
					}
					sensor.IsChecked = isChecked;
				}
				while (++i < this.sensors.Count);
			}
			// The displayed collection is refilled in source order. The same SensorDataElement
			// objects are added, not copies, so edits to one list's items show in the other.
			this.Sensors.Clear();
			int index = 0;
			if (0 < this.sensors.Count)
			{
				do
				{
					this.Sensors.Add(this.sensors[index]);
				}
				while (++index < this.sensors.Count);
			}
			GC.KeepAlive(this);
		}

		public void ReleaseResources()
		{
		}

		[HandleProcessCorruptedStateExceptions]
		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			if (!disposing)
			{
				return;
			}
			// The nested finally blocks dispose the property-changed registration and then the
			// native container, even if ReleaseResources or the first Dispose throws.
			try
			{
				this.ReleaseResources();
			}
			finally
			{
				try
				{
					((IDisposable)this.propertyChangedRegister).Dispose();
				}
				finally
				{
					((IDisposable)this.nativeLayer).Dispose();
				}
			}
		}

		public sealed override void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}

		/// <summary>
		/// A plain sensor row with no change notification. Bindings see updated IsChecked or
		/// IsEnabled values only after updatePartSensorsState rebuilds Sensors and raises
		/// "Sensors".
		/// </summary>
		public class SensorDataElement
		{
			/// <summary>
			/// This holds the number as text, which updatePartSensorsState converts with
			/// Convert.ToInt32.
			/// </summary>
			private string sensorNumber;

			private bool isDefault;

			private bool isChecked;

			private bool isEnabled;

			public string SensorNumber
			{
				get
				{
					return this.sensorNumber;
				}
				set
				{
					this.sensorNumber = value;
				}
			}

			public unsafe bool IsDefault
			{
				[return: MarshalAs(UnmanagedType.U1)]
				get
				{
					return this.isDefault;
				}
				[param: MarshalAs(UnmanagedType.U1)]
				set
				{
					this.isDefault = value;
				}
			}

			public unsafe bool IsChecked
			{
				[return: MarshalAs(UnmanagedType.U1)]
				get
				{
					return this.isChecked;
				}
				[param: MarshalAs(UnmanagedType.U1)]
				set
				{
					this.isChecked = value;
				}
			}

			public unsafe bool IsEnabled
			{
				[return: MarshalAs(UnmanagedType.U1)]
				get
				{
					return this.isEnabled;
				}
				[param: MarshalAs(UnmanagedType.U1)]
				set
				{
					this.isEnabled = value;
				}
			}
			public SensorDataElement() { }
		}
	}
}
