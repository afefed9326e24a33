/*
 * Design-time sample data for Blend. A Probes object fills itself from a XAML resource in its
 * constructor and exposes an observable list of Item rows. Each Item holds a name, a
 * will-be-calibrated flag, a standard deviation, a new flag and last-calibrated text, and raises
 * PropertyChanged only when a value actually changes. Because the collection property has no
 * setter, the loaded XAML has to add items to the existing list instead of replacing it.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;

namespace Expression.Blend.SampleData.Probes
{
    public class Probes : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Raises the event only when a handler is attached.
        /// </summary>
        protected virtual void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Created once and never replaced, so bindings to Collection always see the same list
        /// instance.
        /// </summary>
        private ItemCollection _Collection = new ItemCollection();

        public Probes()
        {
            // Any loading failure is swallowed and leaves an empty collection, so a missing or
            // broken resource does not stop the object from being constructed.
            try
            {
                System.Uri resourceLocater = new System.Uri("/OptimizeWizard;component/SampleData/Probes/Probes.xaml"
                    , System.UriKind.RelativeOrAbsolute);
                // LoadComponent applies the compiled XAML at this component URI to this instance,
                // setting its properties and the contents of its collection.
                System.Windows.Application.LoadComponent(this, resourceLocater);
            }
            catch
            {
            }
        }

        public ItemCollection Collection
        {
            get
            {
                return this._Collection;
            }
        }
    }

    public class Item : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected virtual void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        private string _Name = string.Empty;

        public string Name
        {
            get
            {
                return this._Name;
            }
            set
            {
                // Comparing first means that assigning the same name again raises no notification;
                // the other setters follow the same rule.
                if (this._Name != value)
                {
                    this._Name = value;
                    this.OnPropertyChanged("Name");
                }
            }
        }

        private bool _WillBeCalibrated = false;

        public bool WillBeCalibrated
        {
            get
            {
                return this._WillBeCalibrated;
            }
            set
            {
                if (this._WillBeCalibrated != value)
                {
                    this._WillBeCalibrated = value;
                    this.OnPropertyChanged("WillBeCalibrated");
                }
            }
        }

        /// <summary>
        /// The setter compares doubles exactly, so assigning NaN always counts as a change, because
        /// NaN never equals itself.
        /// </summary>
        private double _StandardDeviation = 0;

        public double StandardDeviation
        {
            get
            {
                return this._StandardDeviation;
            }
            set
            {
                if (this._StandardDeviation != value)
                {
                    this._StandardDeviation = value;
                    this.OnPropertyChanged("StandardDeviation");
                }
            }
        }

        private bool _IsNew = false;

        public bool IsNew
        {
            get
            {
                return this._IsNew;
            }
            set
            {
                if (this._IsNew != value)
                {
                    this._IsNew = value;
                    this.OnPropertyChanged("IsNew");
                }
            }
        }

        /// <summary>
        /// Kept as text, so whatever the sample data supplies is shown without parsing.
        /// </summary>
        private string _LastCalibrated = string.Empty;

        public string LastCalibrated
        {
            get
            {
                return this._LastCalibrated;
            }
            set
            {
                if (this._LastCalibrated != value)
                {
                    this._LastCalibrated = value;
                    this.OnPropertyChanged("LastCalibrated");
                }
            }
        }
    }


    /// <summary>
    /// A named non-generic subclass, so XAML can refer to the collection type.
    /// </summary>
    public class ItemCollection: ObservableCollection<Item>
    {
    }
}
