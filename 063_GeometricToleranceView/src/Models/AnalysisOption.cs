/*
 * Holds one segment's three analysis switches (report textual, report graphic, CAD graphic) and an
 * arrow multiplier, and passes each change to events on the shared GeometricToleranceViewService,
 * tagged with this option's position in MainWindowModel.AnalysisOptions. IsAll is a three-state
 * summary: true when all three switches are on, false when all are off, null when they differ.
 * Setting IsAll pushes one value into all three switches, while setting a single switch recomputes
 * IsAll. The index is looked up with IndexOf at each event, so it is -1 while this option is not
 * in that list.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using GeometricToleranceView;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;

namespace GeometricToleranceView.Models
{
    public class AnalysisOption : NotifyPropertyViewModel
    {
        /// <summary>
        /// Starts as null while the three flags start false, so IsAll reads as mixed until a setter
        /// or SetValues runs UpdateIsAllState.
        /// </summary>
        private bool? _IsAll = null;
        private bool _IsReportTextual;
        private bool _IsReportGraphic;
        private bool _IsCadGraphic;

        public SegmentViewModel Segment { get; private set; }

        public AnalysisOption(SegmentViewModel inSegment)
        {
            this.Segment = inSegment;
        }

        public string SegmentName
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public bool? IsAll
        {
            get => _IsAll;
            set
            {
                if (_IsAll != value)
                {
                    // A null value arrives only when the current state is true or false, and it
                    // flips that state: current true with null set gives false, and current false
                    // gives true. A null current state with null set fails the inequality check
                    // above.
                    if (!value.HasValue) { value = !_IsAll; }
                    _IsAll = value;
                    RaisePropertyChanged("IsAll");
                    // The backing fields are written directly, so the single-flag setters do not
                    // each raise their own event and rerun UpdateIsAllState; the three change
                    // notifications and events are raised here instead.
                    _IsReportTextual = _IsReportGraphic = _IsCadGraphic = value.Value;
                    RaisePropertyChanged("IsReportTextual");
                    RaisePropertyChanged("IsReportGraphic");
                    RaisePropertyChanged("IsCadGraphic");
                    // All three events fire with the same value and index, even for a flag that
                    // already held that value.
                    GeometricToleranceViewService.Instance.OnReportTextualAnalysisChanged.RaiseEvent(value.Value, GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                    GeometricToleranceViewService.Instance.OnReportGraphicAnalysisChanged.RaiseEvent(value.Value, GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                    GeometricToleranceViewService.Instance.OnCadGraphicAnalysisChanged.RaiseEvent(value.Value, GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                }
            }
        }

        public bool IsReportTextual
        {
            get => _IsReportTextual;
            set
            {
                if (_IsReportTextual != value)
                {
                    _IsReportTextual = value;
                    RaisePropertyChanged("IsReportTextual");
                    GeometricToleranceViewService.Instance.OnReportTextualAnalysisChanged.RaiseEvent(value, GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                    // Runs after the event so that IsAll matches the new combination of the three
                    // flags.
                    UpdateIsAllState();
                }
            }
        }

        public bool IsReportGraphic
        {
            get => _IsReportGraphic;
            set
            {
                if (_IsReportGraphic != value)
                {
                    _IsReportGraphic = value;
                    RaisePropertyChanged("IsReportGraphic");
                    GeometricToleranceViewService.Instance.OnReportGraphicAnalysisChanged.RaiseEvent(value, GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                    UpdateIsAllState();
                }
            }
        }

        public bool IsCadGraphic
        {
            get => _IsCadGraphic;
            set
            {
                if (_IsCadGraphic != value)
                {
                    _IsCadGraphic = value;
                    RaisePropertyChanged("IsCadGraphic");
                    GeometricToleranceViewService.Instance.OnCadGraphicAnalysisChanged.RaiseEvent(value, GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                    UpdateIsAllState();
                }
            }
        }

        public double? ArrowMultiplier
        {
            get => Get<double?>();
            set
            {
                if (Set(value))
                {
                    // The event fires only when Set reports a change. A null multiplier is sent as
                    // 0.0, and the null-conditional call skips the event when no handler object
                    // exists.
                    GeometricToleranceViewService.Instance.OnArrowMultipilerChanged?.RaiseEvent(value.GetValueOrDefault(0.0), GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.IndexOf(this));
                }
            }
        }

        /// <summary>
        /// Each assignment goes through its property setter, so events fire only for values that
        /// actually change. The parameter order is graphic, textual, CAD.
        /// </summary>
        public void SetValues(bool inIsReportGraphicAnalysisOn, bool inIsReportTextualAnalysisOn, bool inIsCadGraphicAnalysisOn, double inArrowMultiplier)
        {
            IsReportGraphic = inIsReportGraphicAnalysisOn;
            IsReportTextual = inIsReportTextualAnalysisOn;
            IsCadGraphic = inIsCadGraphicAnalysisOn;
            ArrowMultiplier = inArrowMultiplier;
            // Runs even when no flag changed, so IsAll is derived from the three flags after a
            // load.
            UpdateIsAllState();
        }

        /// <summary>
        /// Writes the field directly and always raises the IsAll notification, but does not raise
        /// the per-flag service events that the IsAll setter sends.
        /// </summary>
        private void UpdateIsAllState()
        {
            if (IsReportTextual && IsReportGraphic && IsCadGraphic)
            {
                _IsAll = true;
                RaisePropertyChanged("IsAll");
            }
            else if (!IsReportTextual && !IsReportGraphic && !IsCadGraphic)
            {
                _IsAll = false;
                RaisePropertyChanged("IsAll");
            }
            else
            {
                _IsAll = null;
                RaisePropertyChanged("IsAll");
            }
        }
    }
}
