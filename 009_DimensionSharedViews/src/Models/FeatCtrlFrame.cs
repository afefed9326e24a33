namespace DimensionSharedViews.Models
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Windows;
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;
    using PCDLRN;
    using GeometricToleranceTypeData = System.Tuple<string, string, System.Collections.Generic.List<ulong>, int>;

    /// <summary>
    /// Top-level feature control frame: a tolerance symbol plus its ordered segments. Defaults to
    /// the ASME standard until GetStandardType is replaced.
    /// </summary>
    public class FeatCtrlFrame : NotifyPropertyViewModel
    {
        private ToleranceSymbolViewItem _ToleranceSymbol;
        public Func<GeoTolStandardType> GetStandardType = () => GeoTolStandardType.ASME;

        public FeatCtrlFrame()
        {
            ToleranceSymbol = new ToleranceSymbolViewItem();
            ToleranceSymbols = new ObservableCollection<ToleranceSymbolViewItem>();
            Segments = new ObservableCollection<SegmentViewModel>();
            Segments.CollectionChanged += Segments_CollectionChanged;
            ToleranceSymbolBorderThickness = new Thickness(0);
            IsToleranceTypeEditable = true;
        }

        private void Segments_CollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
        {
            // The tolerance type can be edited only while exactly one segment exists. With zero or
            // several segments it is locked.
            IsToleranceTypeEditable = Segments.Count == 1;
        }

        public List<GeometricToleranceTypeData> DatumsAsPerToleranceType { get; set; } = new List<GeometricToleranceTypeData>();

        public List<GeometricToleranceTypeData> AllDatums { get; set; } = new List<GeometricToleranceTypeData>();

        /// <summary>
        /// Defaults to a no-op so the setter can call it without a null check. Its arguments are
        /// the frame, the old type and the new type.
        /// </summary>
        public Action<FeatCtrlFrame, ToleranceSymbolType, ToleranceSymbolType> ToleranceTypeChanged = (FeatCtrlFrame inSender, ToleranceSymbolType inOldVal, ToleranceSymbolType inNewVal) => { };

        public ToleranceSymbolViewItem ToleranceSymbol
        {
            get => _ToleranceSymbol;
            set
            {
                // None is reported as the old type when no symbol was set before.
                ToleranceSymbolType oldVal = ToleranceSymbolType.None;
                if (_ToleranceSymbol != null)
                {
                    oldVal = _ToleranceSymbol.ToleranceSymbolType;
                }
                // The comparison is by reference. Assigning an equal but different item still
                // raises the notification and the callback.
                if (_ToleranceSymbol != value)
                {
                    _ToleranceSymbol = value;

                    RaisePropertyChanged(nameof(ToleranceSymbol));

                    // Setting null clears the symbol without invoking ToleranceTypeChanged.
                    if( _ToleranceSymbol != null )
                    {
                        ToleranceTypeChanged(this, oldVal, _ToleranceSymbol.ToleranceSymbolType);
                    }
                }
            } }

        public Thickness ToleranceSymbolBorderThickness
        {
            get => Get<Thickness>();
            set => Set(value);
        }

        public ObservableCollection<ToleranceSymbolViewItem> ToleranceSymbols
        {
            get => Get<ObservableCollection<ToleranceSymbolViewItem>>();
            set => Set(value);
        }

        public ObservableCollection<SegmentViewModel> Segments { get; private set; }
        public bool IsToleranceTypeEditable
        {
            get => Get<bool>();
            set => Set(value);
        }
    }

    /// <summary>
    /// Exactly one of FeatCtrlFrameSegment or PerUnitEntity is expected to be used, selected by
    /// SegmentType.
    /// </summary>
    public class SegmentViewModel : NotifyPropertyViewModel
    {
        public SegmentType SegmentType { get; set; }

        public FeatCtrlFrameSegment FeatCtrlFrameSegment { get; set; }
        public PerUnitEntity PerUnitEntity { get; set; }
    }

#if false // A second SegmentType (CS0101); DimensionOptions.cs's, which the code uses, is built.
    public enum SegmentType
    {
        FeatureControlFrameSegment,
        PerUnitSegment,
    }
#endif

    public class ToleranceSymbolViewItem : NotifyPropertyViewModel, IToleranceTyped
    {
        public ToleranceSymbolType ToleranceSymbolType { get; set; }

        public bool IsMatched
        {
            get => Get<bool>();
            set => Set(value);
        }

        public int Group { get; set; }
    }

    public class ZoneSymbolViewItem : NotifyPropertyViewModel
    {
        public ZoneSymbolType ZoneSymbolType { get; set; }

        public bool IsMatched
        {
            get => Get<bool>();
            set => Set(value);
        }
    }
}
