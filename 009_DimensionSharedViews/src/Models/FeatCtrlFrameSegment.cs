namespace DimensionSharedViews.Models
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Windows;
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using Cannoli.v4_0.Commands;
    using PCDLRN;
    using RelayCommand = Cannoli.v4_0.Commands.RelayCommand;

    /// <summary>
    /// Row view model for one feature control frame segment: a tolerance zone plus up to three
    /// datum references (A, B, C), each given its own six DOF entries.
    /// </summary>
    public class FeatCtrlFrameSegment : NotifyPropertyViewModel, MarginRow
    {
        private FeatCtrlFrame _FeatCtrlFrame;

        public FeatCtrlFrameSegment()
        {
            ToleranceSymbol = new ToleranceSymbolViewItem();
            ToleranceSymbols = new ObservableCollection<ToleranceSymbolViewItem>();
            Zone = new FeatCtrlFrameToleranceZone();
            // DatumIndex matches the index accepted by AddDatum and HasAvailabeCandidates: 0 is A,
            // 1 is B, anything else is C.
            DatumA = new FeatCtrlFrameDatum() { DatumIndex = 0 };
            DatumB = new FeatCtrlFrameDatum() { DatumIndex = 1 };
            DatumC = new FeatCtrlFrameDatum() { DatumIndex = 2 };
            // Each datum receives a separate list of new DOF objects, so checking a DOF on one
            // datum never changes the same-named DOF on another.
            DatumA.SetCustomizeDofs(new List<DOF>() { new DOF() { Name = "x" }, new DOF() { Name = "y" },
                                                                       new DOF() { Name = "z" }, new DOF() { Name = "u" },
                                                                       new DOF() { Name = "v" }, new DOF() { Name = "w" }  });
            DatumB.SetCustomizeDofs(new List<DOF>() { new DOF() { Name = "x" }, new DOF() { Name = "y" },
                                                                       new DOF() { Name = "z" }, new DOF() { Name = "u" },
                                                                       new DOF() { Name = "v" }, new DOF() { Name = "w" }  });
            DatumC.SetCustomizeDofs(new List<DOF>() { new DOF() { Name = "x" }, new DOF() { Name = "y" },
                                                                       new DOF() { Name = "z" }, new DOF() { Name = "u" },
                                                                       new DOF() { Name = "v" }, new DOF() { Name = "w" }  });
            // Does nothing here because no frame is set yet; the standard getters are wired when
            // FeatCtrlFrame is assigned.
            initilizeStandardTypeGetter();
        }

        public FeatCtrlFrame FeatCtrlFrame
        {
            get => _FeatCtrlFrame;
            // Assigning the parent frame rebinds every datum and the zone to the frame's standard
            // getter and refreshes them at once. Setting null keeps the previous getters.
            set
            {
                _FeatCtrlFrame = value;
                initilizeStandardTypeGetter();
            }
        }

        /// <summary>
        /// Children read the standard through the delegate, so later changes to the frame's
        /// GetStandardType are seen without a rebind. Each Update call follows its assignment so it
        /// uses the new getter.
        /// </summary>
        private void initilizeStandardTypeGetter()
        {
            if (_FeatCtrlFrame != null)
            {
                DatumA.GetStandardType = _FeatCtrlFrame.GetStandardType;
                DatumA.UpdateAsPerStandard();
                DatumB.GetStandardType = _FeatCtrlFrame.GetStandardType;
                DatumB.UpdateAsPerStandard();
                DatumC.GetStandardType = _FeatCtrlFrame.GetStandardType;
                DatumC.UpdateAsPerStandard();
                Zone.GetStandardType = _FeatCtrlFrame.GetStandardType;
                Zone.UpdateGeoTolStandardType();
            }
        }

        public ToleranceSymbolViewItem ToleranceSymbol
        {
            get => Get<ToleranceSymbolViewItem>();
            set => Set(value);
        }

        public ObservableCollection<ToleranceSymbolViewItem> ToleranceSymbols
        {
            get => Get<ObservableCollection<ToleranceSymbolViewItem>>();
            set => Set(value);
        }

        public FeatCtrlFrameToleranceZone Zone
        {
            get => Get<FeatCtrlFrameToleranceZone>();
            set => Set(value);
        }

        public FeatCtrlFrameDatum DatumA
        {
            get => Get<FeatCtrlFrameDatum>();
            set => Set(value);
        }

        public FeatCtrlFrameDatum DatumB
        {
            get => Get<FeatCtrlFrameDatum>();
            set => Set(value);
        }

        public FeatCtrlFrameDatum DatumC
        {
            get => Get<FeatCtrlFrameDatum>();
            set => Set(value);
        }

        public bool IsDofAvailable
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool IsDatumAllowedToCreate
        {
            get => Get<bool>();
            set => Set(value);
        }

        public RelayCommand CreateDatumCommand
        {
            get => Get<RelayCommand>();
            set => Set(value);
        }

        public SegmentDatumStates DatumState
        {
            get => Get<SegmentDatumStates>();
            set => Set(value);
        }

        public bool IsAllowedToCreate
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// DatumIndex = 1 : DatumB
        /// DatumIndex = 0 : DatumA
        /// Else : DatumC
        /// </summary>
        /// <param name="i_DatumIndex"></param>
        /// <returns></returns>
        public bool AddDatum(int i_DatumIndex)
        {
            // Any index other than 0 or 1, including negative ones, selects DatumC.
            FeatCtrlFrameDatum selectedDatum = new Func<int, FeatCtrlFrameDatum>(i_I =>
            {
                switch (i_I)
                {
                    case 1: return DatumB;
                    case 0: return DatumA;
                    default: return DatumC;
                }
            })(i_DatumIndex);
            // Only matched candidates that are not predefined count. When none exist, the datum is
            // left unchanged and false is returned.
            bool hasSelected = selectedDatum.Candidates.Any(candidate =>
            {
                return !candidate.IsPredefined() && candidate.IsMatched;
            });

            if (hasSelected)
            {
                // This takes the first matched candidate in list order that is not predefined,
                // matching the ones counted above.
                selectedDatum.Datum = selectedDatum.Candidates.FirstOrDefault(i_Item => !i_Item.IsPredefined() && i_Item.IsMatched);
            }

            return hasSelected;
        }

        /// <summary>
        /// DatumIndex = 1 : DatumB
        /// DatumIndex = 0 : DatumA
        /// Else : DatumC
        /// </summary>
        /// <param name="i_DatumIndex"></param>
        /// <returns></returns>
        public bool HasAvailabeCandidates(int i_DatumIndex)
        {
            FeatCtrlFrameDatum selectedDatum = new Func<int, FeatCtrlFrameDatum>(i_I =>
            {
                switch (i_I)
                {
                    case 1: return DatumB;
                    case 0: return DatumA;
                    default: return DatumC;
                }
            })(i_DatumIndex);
            // Same test as AddDatum, without changing the datum.
            bool hasSelected = selectedDatum.Candidates.Any(candidate =>
            {
                return !candidate.IsPredefined() && candidate.IsMatched;
            });

            return hasSelected;
        }

        public Thickness Margin
        {
            // Reads from DatumA alone, because the setter gives the zone and all three datums the
            // same value.
            get => DatumA.Margin;
            set
            {
                Zone.Margin = value;
                DatumA.Margin = value;
                DatumB.Margin = value;
                DatumC.Margin = value;
            }
        }

        public Thickness BorderThickness
        {
            get => Zone.BorderThickness;
            set
            {
                Zone.BorderThickness = value;
                // The datums drop their left border so that adjacent cells in the row do not draw
                // a doubled divider.
                DatumA.BorderThickness = new Thickness(0, value.Top, value.Right, value.Bottom);
                DatumB.BorderThickness = new Thickness(0, value.Top, value.Right, value.Bottom);
                DatumC.BorderThickness = new Thickness(0, value.Top, value.Right, value.Bottom);
            }
        }
    }

#if false // A second SegmentDatumStates (CS0101); DimensionOptions.cs's is built, with the names its users take.
    public enum SegmentDatumStates
    {
        AllDefined,
        PartiallyDefined,
        AllAvaible,
        PartiallyAvaible,
        AllPredefined,
        PartiallyPredefined,
        None
    }
#endif
}
