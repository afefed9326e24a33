/*
 * Holds one tolerance segment as a bindable object: each setter stores the value and raises
 * PropertyChanged only when it really changes. The constructor fills two option lists with the
 * shared symbol instances, so a pick from either list is reference-equal to ZoneSymbol.Diameter
 * and the like.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System.Collections.ObjectModel;
using DimensionSharedViews.Models;

namespace GeometricToleranceView.Models
{
    public class Segment : NotifyPropertyObject
    {
        private ZoneSymbol _ZoneSymbol;
        private double _ZoneValue;
        private BoundarySymbol _BoundarySymbol;
        private ToleranceSymbolType _ToleranceType;

        public ZoneSymbol ZoneSymbol
        {
            get => _ZoneSymbol;
            set { if (_ZoneSymbol != value) { _ZoneSymbol = value; RaisePropertyChanged(() => ZoneSymbol); } }
        }

        public double ZoneValue
        {
            get => _ZoneValue;
            // Changes smaller than 0.00001 are ignored: going from 1.0 to 1.000005 keeps 1.0 and
            // raises no notice, while going from 1.0 to 1.0001 is stored.
            set { if (System.Math.Abs(_ZoneValue - value) > 0.00001) { _ZoneValue = value; RaisePropertyChanged(() => ZoneValue); } }
        }

        public BoundarySymbol BoundarySymbol
        {
            get => _BoundarySymbol;
            set { if (_BoundarySymbol != value) { _BoundarySymbol = value; RaisePropertyChanged(() => BoundarySymbol); } }
        }

        public ToleranceSymbolType ToleranceType
        {
            get => _ToleranceType;
            set { if (_ToleranceType != value) { _ToleranceType = value; RaisePropertyChanged(() => ToleranceType); } }
        }

        public ObservableCollection<BoundarySymbol> BoundarySymbolViewModels { get; set; }
        public ObservableCollection<ZoneSymbol> ZoneSymbolViewModels { get; set; }

        /// <summary>
        /// ZoneSymbol and BoundarySymbol start as null, and ZoneValue starts as 0, until they are
        /// set.
        /// </summary>
        public Segment()
        {
            BoundarySymbolViewModels = new ObservableCollection<BoundarySymbol> { BoundarySymbol.LMB, BoundarySymbol.MMB, BoundarySymbol.RFS };
            ZoneSymbolViewModels = new ObservableCollection<ZoneSymbol> { ZoneSymbol.Diameter, ZoneSymbol.Width, ZoneSymbol.Sphere };
        }
    }
}
