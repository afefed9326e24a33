/*
 * Holds one dimension entry for a filter list: a name, a command type number, and check, separator
 * and toggle-button flags. Each value raises PropertyChanged with its property name when set
 * through its property. The backing fields are public, so code that writes them directly changes
 * the value without any notification reaching bound views.
 */
using PcDmisShared;
using System;
using System.Runtime.InteropServices;

namespace PcDmisViewModels
{
    public class FilterDimension : ViewModelBase
    {
        public bool dimensionTypeCheckStatus;
        public bool setSeperator;
        public bool setToggleButton;
        public int dimensiomCommandType;
        public String dimensionName;

        /// <summary>
        /// The three flags are set to false explicitly; dimensionName stays null and
        /// dimiensiomCommandType stays 0 until assigned.
        /// </summary>
        public FilterDimension()
        {
            dimensionTypeCheckStatus = false;
            setSeperator = false;
            setToggleButton = false;
        }
        /// <summary>
        /// Raises "SetSeperator" on every set, including when the value is unchanged.
        /// </summary>
        public bool SetSeperator
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return setSeperator;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                this.setSeperator = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("SetSeperator");
            }
        }

        /// <summary>
        /// A null name is stored as given and still raises the notification.
        /// </summary>
        public String DimensionName
        {
            get
            {
                return this.dimensionName;
            }
            set
            {
                this.dimensionName = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("DimensionName");
            }
        }

        public bool SetToggleButton
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return setToggleButton;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                this.setToggleButton = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("SetToggleButton");
            }
        }

        public bool DimensionTypeCheckStatus
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return dimensionTypeCheckStatus;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                this.dimensionTypeCheckStatus = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("DimensionTypeCheckStatus");
            }
        }

        /// <summary>
        /// Reads and writes dimensiomCommandType, whose spelling differs from the property name,
        /// and raises "DimensionCommandType" on every set.
        /// </summary>
        public int DimensionCommandType
        {
            get
            {
                return dimensiomCommandType;
            }
            set
            {
                this.dimensiomCommandType = value;
                ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("DimensionCommandType");
            }
        }
    }
}
