/*
 * Backs a dialog for choosing which dimension info formats are shown and in what order. Every
 * checkbox setter feeds the shared _TempFormats list, which holds the chosen formats in click
 * order, and each change renumbers the matching index properties to 1-based positions in that
 * list. Auto is exclusive: checking it unchecks every other format, and checking any other format
 * unchecks Auto. PopulateFormats rebuilds checkboxes and numbers from a given list, and the
 * commands use it to clear, reset or recall. Results go out as int lists through events on
 * DialogService.Instance, and OK and Cancel close the window only through the CloseDialog action
 * the host assigns.
 */
using Cannoli.v4_0.Commands;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Controls;

namespace SizeCommandViewControl.ViewModels
{
    public class DimensionInfoEditViewModel : NotifyPropertyObject
    {
        public RelayCommand OkCommand { get; set; }
        public RelayCommand CancelCommand { get; set; }
        public RelayCommand ResetCommand { get; set; }
        public RelayCommand RecallCommand { get; set; }
        public RelayCommand DefaultCommand { get; set; }
        /// <summary>
        /// Checking Auto replaces the whole selection with just Auto and clears every other box.
        /// Unchecking Auto only drops it from the list and renumbers nothing, so unchecking it by
        /// hand leaves nothing selected.
        /// </summary>
        public bool IsAutoChecked
        {
            get => _IsAutoChecked;
            set
            {
                if (_IsAutoChecked != value)
                {
                    _IsAutoChecked = value;
                    if (_IsAutoChecked)
                    {
                        // The list is emptied before the other boxes are unchecked, so the Remove
                        // calls their setters make find nothing and the list ends as [Auto].
                        _TempFormats.Clear();
                        _TempFormats.Add(DimensionInfoFormatType.Auto);
                        foreach (var formatType in (DimensionInfoFormatType[])typeof(DimensionInfoFormatType).GetEnumValues())
                        {
                            if (formatType != DimensionInfoFormatType.Auto)
                            {
                                // Boxes that are already false do nothing because of their change
                                // guard; boxes that were checked also renumber through
                                // UpdateIndex.
                                GetIsCheckSetter(formatType)(false);
                            }
                        }
                        // Auto has no index setter, so this leaves every index null.
                        UpdateIndexes(_TempFormats);
                    }
                    else
                    {
                        _TempFormats.Remove(DimensionInfoFormatType.Auto);
                    }

                    RaisePropertyChanged(() => IsAutoChecked);
                }
            }
        }
        /// <summary>
        /// The 1-based position of Measured in the current selection, or null when Measured is not
        /// selected. UpdateIndexes writes it, not the checkbox, and every other index property
        /// works the same way.
        /// </summary>
        public int? MeasuredIndex
        {
            get => this._MeasuredIndex;
            set
            {
                if (this._MeasuredIndex != value)
                {
                    this._MeasuredIndex = value;
                    RaisePropertyChanged(() => MeasuredIndex);
                }
            }
        }
        /// <summary>
        /// The field changes first. When checked, Auto is cleared, which removes Auto from
        /// _TempFormats, and then UpdateIndex appends or removes Measured and renumbers. Example:
        /// checking Nominal and then Measured gives NominalIndex 1 and MeasuredIndex 2, and
        /// unchecking Nominal afterwards makes MeasuredIndex 1.
        /// </summary>
        public bool IsMeasuredChecked
        {
            get => this._IsMeasuredChecked;
            set
            {
                if (this._IsMeasuredChecked != value)
                {
                    this._IsMeasuredChecked = value;
                    if (value)
                    {
                        // Clearing Auto before UpdateIndex adds this format keeps Auto and a
                        // regular format from sitting in the list together.
                        IsAutoChecked = false;
                    }

                    // Unchecking the last selected format leaves the list empty; Auto is not
                    // turned back on.
                    UpdateIndex(DimensionInfoFormatType.Measured, value);
                    RaisePropertyChanged(() => IsMeasuredChecked);
                }
            }
        }

        public int? NominalIndex
        {
            get => this._NominalIndex;
            set
            {
                if (this._NominalIndex != value)
                {
                    this._NominalIndex = value;
                    RaisePropertyChanged(() => NominalIndex);
                }
            }
        }
        public bool IsNominalChecked
        {
            get => this._IsNominalChecked;
            set
            {
                if (this._IsNominalChecked != value)
                {
                    this._IsNominalChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.Nominal, value);
                    RaisePropertyChanged(() => IsNominalChecked);
                }
            }
        }

        public int? TolerancesIndex
        {
            get => this._TolerancesIndex;
            set
            {
                if (this._TolerancesIndex != value)
                {
                    this._TolerancesIndex = value;
                    RaisePropertyChanged(() => TolerancesIndex);
                }
            }
        }
        public bool IsTolerancesChecked
        {
            get => this._IsTolerancesChecked;
            set
            {
                if (this._IsTolerancesChecked != value)
                {
                    this._IsTolerancesChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.Tolerances, value);
                    RaisePropertyChanged(() => IsTolerancesChecked);
                }
            }
        }

        public int? DeviationIndex
        {
            get => this._DeviationIndex;
            set
            {
                if (this._DeviationIndex != value)
                {
                    this._DeviationIndex = value;
                    RaisePropertyChanged(() => DeviationIndex);
                }
            }
        }
        public bool IsDeviationChecked
        {
            get => this._IsDeviationChecked;
            set
            {
                if (this._IsDeviationChecked != value)
                {
                    this._IsDeviationChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.Deviation, value);
                    RaisePropertyChanged(() => IsDeviationChecked);
                }
            }
        }

        public int? MaxMinIndex
        {
            get => this._MaxMinIndex;
            set
            {
                if (this._MaxMinIndex != value)
                {
                    this._MaxMinIndex = value;
                    RaisePropertyChanged(() => MaxMinIndex);
                }
            }
        }
        public bool IsMaxMinChecked
        {
            get => this._IsMaxMinChecked;
            set
            {
                if (this._IsMaxMinChecked != value)
                {
                    this._IsMaxMinChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.MaxMin, value);
                    RaisePropertyChanged(() => IsMaxMinChecked);
                }
            }
        }

        public int? OutTolIndex
        {
            get => this._OutTolIndex;
            set
            {
                if (this._OutTolIndex != value)
                {
                    this._OutTolIndex = value;
                    RaisePropertyChanged(() => OutTolIndex);
                }
            }
        }
        public bool IsOutTolChecked
        {
            get => this._IsOutTolChecked;
            set
            {
                if (this._IsOutTolChecked != value)
                {
                    this._IsOutTolChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.OutTol, value);
                    RaisePropertyChanged(() => IsOutTolChecked);
                }
            }
        }

        public int? MeanIndex
        {
            get => this._MeanIndex;
            set
            {
                if (this._MeanIndex != value)
                {
                    this._MeanIndex = value;
                    RaisePropertyChanged(() => MeanIndex);
                }
            }
        }
        public bool IsMeanChecked
        {
            get => this._IsMeanChecked;
            set
            {
                if (this._IsMeanChecked != value)
                {
                    this._IsMeanChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.Mean, value);
                    RaisePropertyChanged(() => IsMeanChecked);
                }
            }
        }

        public int? StdDevIndex
        {
            get => this._StdDevIndex;
            set
            {
                if (this._StdDevIndex != value)
                {
                    this._StdDevIndex = value;
                    RaisePropertyChanged(() => StdDevIndex);
                }
            }
        }
        public bool IsStdDevChecked
        {
            get => this._IsStdDevChecked;
            set
            {
                if (this._IsStdDevChecked != value)
                {
                    this._IsStdDevChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.StdDev, value);
                    RaisePropertyChanged(() => IsStdDevChecked);
                }
            }
        }

        public int? NumberOfPointsIndex
        {
            get => this._NumberOfPointsIndex;
            set
            {
                if (this._NumberOfPointsIndex != value)
                {
                    this._NumberOfPointsIndex = value;
                    RaisePropertyChanged(() => NumberOfPointsIndex);
                }
            }
        }
        public bool IsNumberOfPointsChecked
        {
            get => this._IsNumberOfPointsChecked;
            set
            {
                if (this._IsNumberOfPointsChecked != value)
                {
                    this._IsNumberOfPointsChecked = value;
                    if (value)
                    {
                        IsAutoChecked = false;
                    }
                    UpdateIndex(DimensionInfoFormatType.NumberOfPoints, value);
                    RaisePropertyChanged(() => IsNumberOfPointsChecked);
                }
            }
        }

        private bool _IsAutoChecked;
        private int? _MeasuredIndex;
        private bool _IsMeasuredChecked;
        private int? _NominalIndex;
        private bool _IsNominalChecked;
        private int? _TolerancesIndex;
        private bool _IsTolerancesChecked;
        private int? _DeviationIndex;
        private bool _IsDeviationChecked;
        private int? _MaxMinIndex;
        private bool _IsMaxMinChecked;
        private int? _OutTolIndex;
        private bool _IsOutTolChecked;
        private int? _MeanIndex;
        private bool _IsMeanChecked;
        private int? _StdDevIndex;
        private bool _IsStdDevChecked;
        private int? _NumberOfPointsIndex;
        private bool _IsNumberOfPointsChecked;
        /// <summary>
        /// The saved default selection, which starts as [Measured]. Recall restores it, Default
        /// replaces it and Unload empties it.
        /// </summary>
        private List<DimensionInfoFormatType> _DefaultFormats;
        /// <summary>
        /// The working selection in click order, holding each format at most once. Only the
        /// checkbox setters, the Auto path and ClearAll change it, and OK reports it.
        /// </summary>
        private List<DimensionInfoFormatType> _TempFormats;

        /// <summary>
        /// Creates both lists and wires the five commands; each command reads the shared lists and
        /// DialogService.Instance when it runs.
        /// </summary>
        public DimensionInfoEditViewModel()
        {
            _TempFormats = new List<DimensionInfoFormatType>();
            _DefaultFormats = new List<DimensionInfoFormatType> { DimensionInfoFormatType.Measured };
            // Reports the current selection and then closes. Nothing is reported unless a handler
            // is attached and IsRaiseEventNeeded is set.
            this.OkCommand = new RelayCommand(() =>
            {
                if (DialogService.Instance.DimensionInfoChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                {
                    // Formats are sent as their underlying enum ints, in the order they were
                    // checked.
                    DialogService.Instance.DimensionInfoChangedEvent(_TempFormats.Select(i_Format => (int)i_Format).ToList());
                }

                // The close happens even when no event was raised.
                CloseDialog?.Invoke();
            });

            // Cancel reports nothing, and _TempFormats and the checkboxes keep whatever the user
            // changed.
            this.CancelCommand = new RelayCommand(() =>
            {
                this.CloseDialog?.Invoke();
            });

            // Empties the selection and reports [Auto] right away, without waiting for OK. It then
            // shows Auto checked with no indexes.
            this.ResetCommand = new RelayCommand(() =>
            {
                this.ClearAll();
                var newDefaultFormats = new List<DimensionInfoFormatType>{DimensionInfoFormatType.Auto};
                if (DialogService.Instance.DimensionInfoChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                {
                    if (_TempFormats != null)
                    {
                        DialogService.Instance.DimensionInfoChangedEvent(newDefaultFormats.Select(i_Format => (int)i_Format).ToList());
                    }
                }
                // Checking Auto here refills _TempFormats with [Auto], so a later OK reports the
                // same value.
                PopulateFormats(newDefaultFormats);
            });
            // Replaces the selection with the saved defaults, checked in their saved order so the
            // indexes match; defaults [Nominal, Mean] give NominalIndex 1 and MeanIndex 2. Nothing
            // is reported.
            this.RecallCommand = new RelayCommand(() =>
            {
                this.ClearAll();
                var newTempDimensionInfoFormatTypes = new List<DimensionInfoFormatType>();
                newTempDimensionInfoFormatTypes.AddRange(_DefaultFormats);
                PopulateFormats(newTempDimensionInfoFormatTypes);
            });
            // Saves the current selection as the default and reports it. An empty selection is
            // ignored, so this command never leaves the default empty.
            this.DefaultCommand = new RelayCommand(() =>
            {
                if (_TempFormats.Count == 0)
                {
                    return;
                }
                _DefaultFormats.Clear();
                // AddRange copies the elements, so later checkbox changes do not alter the saved
                // default.
                _DefaultFormats.AddRange(_TempFormats);
                if (DialogService.Instance.DimensionInfoDefaultEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                {
                    if (_DefaultFormats != null)
                    {
                        DialogService.Instance.DimensionInfoDefaultEvent(_DefaultFormats.Select(i_Format => (int)i_Format).ToList());
                    }
                }
            });
        }

        /// <summary>
        /// Passing the now-empty _TempFormats means every box is unchecked, every index cleared and
        /// nothing checked again.
        /// </summary>
        private void ClearAll()
        {
            _TempFormats.Clear();
            PopulateFormats(_TempFormats);
        }

        /// <summary>
        /// Sets the checkboxes from the list, then numbers by the list's own order. Checking goes
        /// through the setters, which rebuild _TempFormats in the same order, so for a list of
        /// distinct regular formats the indexes shown agree with what OK reports.
        /// </summary>
        public void PopulateFormats(List<DimensionInfoFormatType> i_DimenionInfoFormatTypes)
        {
            this.UpdateIsCheckeds(i_DimenionInfoFormatTypes);
            this.UpdateIndexes(i_DimenionInfoFormatTypes);
        }

        /// <summary>
        /// Empties the saved default and clears every checkbox and index. After this, Recall
        /// restores an empty selection until Default runs again.
        /// </summary>
        public void Unload()
        {
            _DefaultFormats.Clear();
            PopulateFormats(_DefaultFormats);
        }

        /// <summary>
        /// Left null, OK and Cancel do nothing to the window.
        /// </summary>
        public Action CloseDialog { get; set; }

        /// <summary>
        /// Maps a format to the setter of its index property. Auto has no index, so Auto and any
        /// unlisted value get a setter that does nothing. The map is rebuilt on every call.
        /// </summary>
        private Action<int?> GetIndexSetter(DimensionInfoFormatType i_DimensionInfoFormat)
        {
            var indexSetterPair = new Dictionary<DimensionInfoFormatType, Action<int?>>()
            {
                { DimensionInfoFormatType.Measured, (int? i_Index) => MeasuredIndex = i_Index},
                { DimensionInfoFormatType.Nominal, (int? i_Index) => NominalIndex = i_Index},
                { DimensionInfoFormatType.Deviation, (int? i_Index) => DeviationIndex = i_Index},
                { DimensionInfoFormatType.MaxMin, (int? i_Index) => MaxMinIndex = i_Index},
                { DimensionInfoFormatType.OutTol, (int? i_Index) => OutTolIndex = i_Index},
                { DimensionInfoFormatType.Mean, (int? i_Index) => MeanIndex = i_Index},
                { DimensionInfoFormatType.Tolerances, (int? i_Index) => TolerancesIndex = i_Index},
                { DimensionInfoFormatType.NumberOfPoints, (int? i_Index) => NumberOfPointsIndex = i_Index},
                { DimensionInfoFormatType.StdDev, (int? i_Index) => StdDevIndex = i_Index},
            };
            if (indexSetterPair.ContainsKey(i_DimensionInfoFormat))
            {
                return indexSetterPair[i_DimensionInfoFormat];
            }

            return (int? i_Index) => { };
        }

        /// <summary>
        /// Maps a format to its checkbox setter, Auto included. Unlisted values get a setter that
        /// does nothing, so callers can loop over every enum value without a missing-key exception.
        /// </summary>
        private Action<bool> GetIsCheckSetter(DimensionInfoFormatType i_DimensionInfoFormat)
        {
            var indexSetterPair = new Dictionary<DimensionInfoFormatType, Action<bool>>()
            {
                { DimensionInfoFormatType.Auto,(bool i_IsChecked) => IsAutoChecked = i_IsChecked},
                { DimensionInfoFormatType.Measured,(bool i_IsChecked) => IsMeasuredChecked = i_IsChecked},
                { DimensionInfoFormatType.Nominal,(bool i_IsChecked) => IsNominalChecked = i_IsChecked},
                { DimensionInfoFormatType.Deviation,(bool i_IsChecked) => IsDeviationChecked = i_IsChecked},
                { DimensionInfoFormatType.MaxMin,(bool i_IsChecked) => IsMaxMinChecked = i_IsChecked},
                { DimensionInfoFormatType.OutTol,(bool i_IsChecked) => IsOutTolChecked = i_IsChecked},
                { DimensionInfoFormatType.Mean,(bool i_IsChecked) => IsMeanChecked = i_IsChecked},
                { DimensionInfoFormatType.Tolerances,(bool i_IsChecked) => IsTolerancesChecked = i_IsChecked},
                { DimensionInfoFormatType.NumberOfPoints,(bool i_IsChecked) => IsNumberOfPointsChecked = i_IsChecked},
                { DimensionInfoFormatType.StdDev,(bool i_IsChecked) => IsStdDevChecked = i_IsChecked},
            };
            if (indexSetterPair.ContainsKey(i_DimensionInfoFormat))
            {
                return indexSetterPair[i_DimensionInfoFormat];
            }

            return (bool i_IsChecked) => { };
        }

        /// <summary>
        /// Clears every index first so formats no longer listed lose their number, then gives each
        /// entry its 1-based position; [Mean, Deviation] sets MeanIndex 1 and DeviationIndex 2. An
        /// Auto entry still takes a position but sets nothing.
        /// </summary>
        private void UpdateIndexes(List<DimensionInfoFormatType> i_DimenionInfoFormatTypes)
        {
            var dimensionInfoEnumMembers = typeof(DimensionInfoFormatType).GetEnumValues() as DimensionInfoFormatType[];
            foreach (var formatType in dimensionInfoEnumMembers)
            {
                GetIndexSetter(formatType)(null);
            }

            for (var i = 0; i < i_DimenionInfoFormatTypes.Count; i++)
            {
                var format = i_DimenionInfoFormatTypes[i];
                GetIndexSetter(format)(i + 1);
            }
        }

        /// <summary>
        /// Appends on check and removes on uncheck, so positions follow click order. Only the
        /// checkbox setters call this, after their change guard, which keeps a format from being
        /// added twice.
        /// </summary>
        private void UpdateIndex(DimensionInfoFormatType i_DimensionInfoFormat, bool i_IsChecked)
        {
            if (i_IsChecked)
            {
                _TempFormats.Add(i_DimensionInfoFormat);
            }
            else
            {
                _TempFormats.Remove(i_DimensionInfoFormat);
            }
            UpdateIndexes(_TempFormats);
        }

        /// <summary>
        /// First unchecks every box, which through the setters removes each entry and leaves
        /// _TempFormats empty. It then checks each listed format in order, and each setter appends
        /// it again.
        /// </summary>
        private void UpdateIsCheckeds(List<DimensionInfoFormatType> i_DimenionInfoFormatTypes)
        {
            var dimensionInfoEnumMembers = typeof(DimensionInfoFormatType).GetEnumValues() as DimensionInfoFormatType[];
            if (dimensionInfoEnumMembers == null)
            {
                return;
            }
            
            foreach(var dimensionInfoMember in dimensionInfoEnumMembers)
            {
                GetIsCheckSetter(dimensionInfoMember)(false);
                GetIndexSetter(dimensionInfoMember)(null);
            }

            foreach (var i_DimensionInfoFromatType in i_DimenionInfoFormatTypes)
            {
                // A value that is not a named member of the enum falls to the else branch, where
                // the lookup gives a setter that does nothing, so the value is skipped.
                if (dimensionInfoEnumMembers.Contains(i_DimensionInfoFromatType))
                {
                    // Checking a listed Auto clears and unchecks the formats checked before it, so
                    // [Measured, Auto] ends with only Auto selected.
                    GetIsCheckSetter(i_DimensionInfoFromatType)(true);
                }
                else
                {
                    GetIsCheckSetter(i_DimensionInfoFromatType)(false);
                }
            }
        }
    }
}
