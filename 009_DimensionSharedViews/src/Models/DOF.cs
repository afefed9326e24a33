/*
 * Bindable degree-of-freedom entry with a name and checked and matched flags. Each setter raises a
 * notification only when the value really changes. IsChecked also forwards the new state to the
 * replaceable IsCheckedChanged callback, and ToString returns whatever the replaceable
 * GetCustomizedDrfText function produces.
 */
namespace DimensionSharedViews.Models
{
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using System;
    using System.Windows;

    public class DOF : NotifyPropertyObject
    {
        private string _Name;
        private bool _IsChecked;
        private bool _IsMatched;

        public string Name
        {
            get => _Name;
            set
            {
                if (_Name != value)
                {
                    _Name = value;
                    RaisePropertyChanged(() => Name);
                }
            }
        }

        /// <summary>
        /// Indicates is this DOF used or not.
        /// </summary>
        public bool IsChecked
        {
            get
            {
                return _IsChecked;
            }
            set
            {
                if (_IsChecked != value)
                {
                    _IsChecked = value;
                    RaisePropertyChanged(() => IsChecked);
                    // Runs after the notification, so the callback sees the updated property. The
                    // callback is invoked without a null check, so it must stay non-null.
                    IsCheckedChanged(IsChecked);
                }
            }
        }

        public bool IsMatched
        {
            get => _IsMatched;
            set
            {
                if (_IsMatched != value)
                {
                    _IsMatched = value;
                    RaisePropertyChanged(() => IsMatched);
                }
            }
        }

        /// <summary>
        /// Both delegates default to no-ops, so an unwired DOF works and its ToString returns an
        /// empty string.
        /// </summary>
        public Action<bool> IsCheckedChanged { get; set; } = i_B => { };
        public Func<string> GetCustomizedDrfText = () => "";

        public override string ToString()
        {
            return GetCustomizedDrfText();
        }
    }
}
