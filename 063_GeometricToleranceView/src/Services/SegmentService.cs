/*
 * Keeps the feature control frame editor's list of frames and their segment rows in step with the
 * reporting list and the host service. Frames and segments are added, removed or reshaped through
 * the Add, Remove and type-change paths. Each added row gets property-change handlers that turn
 * user edits into the matching service events, using the row's position in the flattened segment
 * list as its index. Almost every change ends in UpdateSymbolVisibility. It recomputes which
 * tolerance symbols are offered, the row border margins and the many Has/Is flags on
 * MainWindowModel, so it should run after any structural change.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using DimensionSharedViews.Services;
using GeometricToleranceView.Models;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Threading;

namespace GeometricToleranceView.Services {
    /// <summary>
    /// Holds no frame or segment state of its own. Everything it reads and writes lives on the
    /// MainWindowModel of the injected GeometricToleranceViewService, so two instances over the
    /// same service see and change the same frames.
    /// </summary>
    public class SegmentService {
        #region "Public Class Methods"

        /// <summary>
        /// The service passed here is used for nearly every model access and event raise.
        /// RemoveTolerance, RemoveSegment and AddTolerancedSegments also go through
        /// GeometricToleranceViewService.Instance, so both should refer to the same object.
        /// </summary>
        public SegmentService( GeometricToleranceViewService inGeometricToleranceViewService ) {

            _GeometricToleranceViewService = inGeometricToleranceViewService;
        }

        // returns whether or not the "+" (create another segment) button is selectable
        public bool IsAllowedToCreateSegment {
            get {
                // Both conditions must hold. The service must allow creation, and fewer than five
                // segments may exist across all frames; for example, four segments gives true and
                // five gives false. The count comes from the service's own
                // AllFeatCtrlFrameSegments, not from this class's property.
                return _GeometricToleranceViewService.IsAllowedToCreateSegment() && _GeometricToleranceViewService.AllFeatCtrlFrameSegments.Count() < 5;
            }
        }

        /// <summary>
        /// Builds a new frame from a fresh candidate symbol list, places it, attaches the given
        /// segments, picks its symbol and wires its datums. An inPosition of -1, or any index at or
        /// past the end, appends the frame. Otherwise the frame is inserted, which pushes later
        /// frames down by one.
        /// </summary>
        public void AddTolerancedSegments( ToleranceSymbolType inToleranceSymbolType, IEnumerable<FeatCtrlFrameSegment> inSegments, int inPosition = -1 ) {

            // Each read of ToleranceSymbolCandidates builds new item objects, so this frame's
            // symbol items are not shared with any other frame.
            List<ToleranceSymbolViewItem> aSymbols = ToleranceSymbolCandidates;

            // verify that the chosen geometric type is one of the candidates
            if( !aSymbols.Select( c => c.ToleranceSymbolType ).Contains( inToleranceSymbolType ) ) {
                // A type that is not among the fourteen candidate types leaves the collection
                // untouched and attaches none of the segments.
                return;
            }

            // GetStandardType is a delegate, so the frame reads the standard type live from
            // MainWindowModel each time instead of keeping a copy.
            FeatCtrlFrame aTol = new FeatCtrlFrame {
                ToleranceSymbols = new ObservableCollection<ToleranceSymbolViewItem>( aSymbols ),
                GetStandardType = () => _GeometricToleranceViewService.MainWindowModel.StandardType
            };

            // Example: with three frames, inPosition 1 inserts between the first and second
            // frames; inPosition 3 or -1 appends as the fourth frame.
            if( inPosition == -1 || inPosition >= FeatureControlFrames.Count ) {
                FeatureControlFrames.Add( aTol );
            }
            else {
                FeatureControlFrames.Insert( inPosition, aTol );
            }

            // Symbols are checked against the current feature only when at least one list item is
            // selected; otherwise they keep the IsMatched value set by ToleranceSymbolCandidates.
            if( _GeometricToleranceViewService.MainWindowModel.ListItems.Count( l => l.IsSelected ) > 0 ) {
                foreach( ToleranceSymbolViewItem aSymbol in aTol.ToleranceSymbols ) {
                    UpdateIsMatched( aSymbol );
                }
            }

			// The frame must already be in FeatureControlFrames before segments are added.
			// AddCompositeSegment's reporting step looks the segment up in the flattened list and
			// would skip the reporting entry if the frame were absent.
			foreach ( FeatCtrlFrameSegment segment in inSegments ) {
                segment.FeatCtrlFrame = aTol;
                AddCompositeSegment( aTol, segment );
            }

            // The symbol is chosen after the segments are attached. Either the first candidate is
            // taken, or the candidate whose type equals the requested one.
            aTol.ToleranceSymbol = inToleranceSymbolType == ToleranceSymbolType.None ?
                aTol.ToleranceSymbols.FirstOrDefault() :
                aTol.ToleranceSymbols.FirstOrDefault( inSymbol => inSymbol.ToleranceSymbolType == inToleranceSymbolType );

            // On this early return the frame and its segments stay in place, but the type-change
            // callback and the datum lists below are not set up for it.
            if( aTol.ToleranceSymbol == null ) {
                return;
            }

            // The type-change callback is assigned only after the initial symbol is set, so that
            // first assignment cannot reach ToleranceTpyeChanged through this delegate.
            aTol.ToleranceTypeChanged = ToleranceTpyeChanged;
            // Argument 0 asks the service for the full datum list. The next call asks for the list
            // filtered by the frame's exact tolerance type, converted to an int.
            var aDatums = GeometricToleranceViewService.Instance.GetDatums( 0 );
            aTol.AllDatums = aDatums;
            aTol.DatumsAsPerToleranceType = GeometricToleranceViewService.Instance.GetDatums( ( int )aTol.ToleranceSymbol.ToleranceSymbolType.ToExactToleranceType() );

            // Candidates are filled only after both datum lists are in place, and visibility is
            // refreshed last so it sees the new frame.
            DatumCandidatesService.Instance.PopulateDatumCandidates( aTol );
            UpdateSymbolVisibility();
        }

        /// <summary>
        /// Wraps a single segment in a one-item list so the main overload can handle it.
        /// </summary>
        public void AddTolerancedSegments( ToleranceSymbolType inToleranceSymbolType, FeatCtrlFrameSegment inSegment, int inPosition = -1 ) {
            AddTolerancedSegments( inToleranceSymbolType, new List<FeatCtrlFrameSegment> { inSegment }, inPosition );
        }

        /// <summary>
        /// Passes an empty list, so the frame is created with no segment rows and no reporting
        /// entries.
        /// </summary>
        public void AddTolerancedSegments( ToleranceSymbolType inToleranceSymbolType, int inPosition = -1 ) {
            AddTolerancedSegments( inToleranceSymbolType, new List<FeatCtrlFrameSegment>(), inPosition );
        }

        public void AddPerunitSegments() {
        }

        /// <summary>
        /// Creates a default toleranced segment in an existing frame, then fills its datum
        /// candidates.
        /// </summary>
        public void AddCompositeSegment( FeatCtrlFrame inFeatCtrlFrame ) {
            FeatCtrlFrameSegment aSegment = new FeatCtrlFrameSegment {

                FeatCtrlFrame = inFeatCtrlFrame
            };
            // New segments start with a zone value of "0.01".
            aSegment.Zone.ZoneValue = "0.01";
            // The validator lambda captures aSegment, so validation is always for this segment,
            // even after it moves to another frame or index.
            aSegment.Zone.ZoneValueValidate = tol => _GeometricToleranceViewService.ValidationService.IsSegmentToleranceValid( tol, aSegment );
            // Candidates are filled after registration. By then the segment is in the frame, which
            // PopulateDatumCandidates may need in order to locate it.
            AddCompositeSegment( inFeatCtrlFrame, aSegment );

            // populate datum candaidates
            DatumCandidatesService.Instance.PopulateDatumCandidates( inFeatCtrlFrame, aSegment );
        }

        /// <summary>
        /// Appends a per-unit row to the frame. The row holds a PerUnitEntity rather than a
        /// FeatCtrlFrameSegment, and its changes are forwarded by PerUnitEntity_PropertyChanged
        /// rather than by RegisterSegment.
        /// </summary>
        public void AddPerunitSegment( FeatCtrlFrame inFeatCtrlFrame ) {

            PerUnitEntity aPerUnitEntity = new PerUnitEntity();
            // The handler is attached before the defaults below are set. If the entity notifies on
            // these assignments, the defaults are forwarded to the service as well.
            aPerUnitEntity.PropertyChanged += PerUnitEntity_PropertyChanged;
            aPerUnitEntity.Zone.ZoneValue = "0.01";
            aPerUnitEntity.Length = "1";
            aPerUnitEntity.Width = "1";

            // add the segment to reporting
            SegmentViewModel aPerunitSegmentModel = new SegmentViewModel {

                PerUnitEntity = aPerUnitEntity,
                SegmentType = SegmentType.Perunit
            };

            // The row must be in the frame before AddSegmentForReporting runs, because that method
            // finds the row's index in the flattened list and does nothing on -1.
            inFeatCtrlFrame.Segments.Add( aPerunitSegmentModel );
            AddSegmentForReporting( aPerunitSegmentModel );

            UpdateSymbolVisibility();
        }

        #endregion

        #region "Enum Events"

        /// <summary>
        /// Forwards per-unit entity edits to the matching service events, matching on the changed
        /// property's name. Senders that are not PerUnitEntity are ignored.
        /// </summary>
        private void PerUnitEntity_PropertyChanged( object inSender, System.ComponentModel.PropertyChangedEventArgs inE ) {

            var aSender = inSender as PerUnitEntity;
            if( aSender == null ) {
                return;
            }

            // Width, Length and Tolerance are forwarded only when not null. Shape is always
            // forwarded, cast to int.
            switch( inE.PropertyName ) {

                case "Width":
                    if( aSender.Width != null ) {
                        _GeometricToleranceViewService.OnPerunitWidthchanged?.RaiseEvent( aSender.Width );
                        break;
                    }
                    break;

                case "Length":
                    if( aSender.Length != null ) {
                        _GeometricToleranceViewService.OnPerunitLengthchanged?.RaiseEvent( aSender.Length );
                        break;
                    }
                    break;

                // The Shape case has no null guard, so every Shape notification raises the event.
                case "Shape":
                    _GeometricToleranceViewService.OnPerunitShapechanged?.RaiseEvent( ( int )aSender.Shape );
                    break;

                case "Tolerance":
                    if( aSender.Tolerance != null ) {
                        _GeometricToleranceViewService.OnPerunitTolerancechanged?.RaiseEvent( aSender.Tolerance );
                    }
                    break;

                case "I":
                    if( aSender.I != null ) {
                        _GeometricToleranceViewService.OnPerunitIJKChanged?.RaiseEvent( aSender.I, aSender.J, aSender.K );
                        break;
                    }
                    break;

                case "J":
                    if( aSender.I != null ) {
                        _GeometricToleranceViewService.OnPerunitIJKChanged?.RaiseEvent( aSender.I, aSender.J, aSender.K );
                    }
                    break;

                case "K":
                    if( aSender.I != null ) {
                        _GeometricToleranceViewService.OnPerunitIJKChanged?.RaiseEvent( aSender.I, aSender.J, aSender.K );
                    }
                    break;
            }
        }

        #endregion


        #region "Private Class Methods"

        /// <summary>
        /// Flattens the segment rows of all frames in frame order, including per-unit rows. A row's
        /// position in this sequence is the segment index sent with every service event. The query
        /// runs again on each enumeration; ToList takes a snapshot.
        /// </summary>
        public IEnumerable<SegmentViewModel> AllFeatCtrlFrameSegments {
            get {
                return _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.
                    SelectMany( t => t.Segments );
            }
        }

        /// <summary>
        /// Adds the segment to hold Feature, Tool and Analysis options for reporting options
        /// </summary>
        /// <param name="inSegment"></param>
        private void AddSegmentForReporting( SegmentViewModel inSegment ) {

            // Example: with frames [{S1, S2}, {S3}], S3 has index 2 and gets the name
            // "<SegmentPrefix> 3". A row not found in any frame gets no entry.
            int aSegmentIndex = AllFeatCtrlFrameSegments.ToList().IndexOf( inSegment );
            if( aSegmentIndex == -1 ) {
                return;
            }

            // The AnalysisOption keeps a reference to the row. RemoveTolerance and RemoveSegment
            // later find the entry by that reference.
            _GeometricToleranceViewService.MainWindowModel.AnalysisOptions.Add( new AnalysisOption( inSegment ) {
                SegmentName = $"{PcDmisShared.Properties.Resources.SegmentPrefix} {( aSegmentIndex + 1 )}"
            } );
        }

        /// <summary>
        /// Returns -1 when the row is in no frame. Callers treat that as a signal to skip the
        /// event.
        /// </summary>
        private int GetSegmentIndex( SegmentViewModel inSegment ) {

            return AllFeatCtrlFrameSegments.ToList().IndexOf( inSegment );
        }

        /// <summary>
        /// The lookup and IndexOf both return the frame's position in FeatureControlFrames, or -1
        /// when the frame is not in the collection.
        /// </summary>
        private int GetToleranceIndex( FeatCtrlFrame inFeatCtrlFrame ) {

            FeatCtrlFrame aTol = FeatureControlFrames.FirstOrDefault( inTol => inTol == inFeatCtrlFrame );
            return aTol == null ?
                -1 :
                FeatureControlFrames.IndexOf( aTol );
        }

        /// <summary>
        /// Runs as the frame's type-change callback. The three composite types restructure the
        /// frames; any other type is forwarded to the service and refreshes the datum lists.
        /// </summary>
        private void ToleranceTpyeChanged( FeatCtrlFrame inSender, ToleranceSymbolType inOldValue, ToleranceSymbolType inNewValue ) {

            // When events are suppressed, for example while the model is being filled from
            // outside, frame changes are not turned into service calls.
            if( !_GeometricToleranceViewService.IsRaiseEventNeeded ) {
                return;
            }

            FeatCtrlFrame aTol = inSender;
            int aTolIndex = GetToleranceIndex( aTol );
            if( aTolIndex == -1 ) {
                return;
            }

            // The indices are collected before RemoveTolerance runs. Once the frame is removed,
            // its rows are no longer in the flattened list and IndexOf would return -1.
            if( aTol.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.CompositeToleranceStart ) {
                var allSegments = AllFeatCtrlFrameSegments.ToList();
                _GeometricToleranceViewService.OnToleranceDelete.RaiseEvent( aTol.Segments.Select( segment => allSegments.IndexOf( segment ) ).ToList() );
                // Removes the frame together with its reporting entries.
                RemoveTolerance( aTolIndex );
            }
            else if( aTol.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.CompositeToleranceNext ) {
                // when we updated the type using the drop down menu, we don't know the direction of the change, the user may have selected the upper or lower frame
                // move segments from the lower frame into the prior frame
                var aSegments = aTol.Segments;
                // Reporting entries are removed here, because each moved segment gets a new
                // reporting entry in the frame above.
                RemoveTolerance( aTolIndex );

                // The frame above keeps index aTolIndex - 1 after the removal. Each moved segment
                // is wrapped in a new view model, registered again and given a new reporting
                // entry. When the frame was first (index 0), nothing is re-added.
                if( aTolIndex - 1 >= 0 ) {
                    foreach( var segment in aSegments ) {
                        AddCompositeSegment( _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames[aTolIndex - 1], segment.FeatCtrlFrameSegment );
                    }
                }

                // The new indices are found by matching the underlying FeatCtrlFrameSegment,
                // because the moved rows are new view model objects. A segment that was not
                // re-added reports -1.
                var allSegments = AllFeatCtrlFrameSegments.ToList();
                _GeometricToleranceViewService.OnIsLowerSegmentChanged( true, aSegments.Select( segment => allSegments.FindIndex( s => s.FeatCtrlFrameSegment == segment.FeatCtrlFrameSegment ) ).ToList() );
            } // composite frame - bridged
            else if( aTol.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.CompositeToleranceBridged ) {

                // remove only the segment in the lower row
                var lastSegment = inSender.Segments.LastOrDefault();
                // Splits a frame into two. Example: frame 2 holding S1, S2 and S3 with old type
                // Position becomes frame 2 {S1, S2} and frame 3 {S3}. Both are re-created through
                // AddTolerancedSegments with inOldValue. Only the split-off segment's new index is
                // sent, with false.
                if( lastSegment != null ) {

                    // delete Segment from both the UI and reporting
                    RemoveSegment( inSender, lastSegment );

                    // delete ToleranceViewModel itself
                    RemoveTolerance( aTolIndex );

                    // recreate the composite segments, either CompositeToleranceStart or CompositeToleranceNext
                    AddTolerancedSegments( inOldValue, inSender.Segments.Select( s => s.FeatCtrlFrameSegment ).Where( s => s != null ), aTolIndex );

                    // recreate the composite segments, either CompositeToleranceStart or CompositeToleranceNext
                    AddTolerancedSegments( inOldValue, lastSegment.FeatCtrlFrameSegment, aTolIndex + 1 );

                    // perform the same tasks as a delete if user changed from composite to single or additional segment
                    _GeometricToleranceViewService.OnIsLowerSegmentChanged( false, new List<int> { AllFeatCtrlFrameSegments.ToList().FindIndex( s => s.FeatCtrlFrameSegment == lastSegment.FeatCtrlFrameSegment ) } );
                }
            }
            else {
                // The frame index sent here is its position among frames, not a segment index.
                _GeometricToleranceViewService.OnToleranceTypeChanged?.RaiseEvent( ( int )aTol.ToleranceSymbol.ToleranceSymbolType, aTolIndex );

                // Feature visibility is recomputed only when the first frame changes type. The
                // call goes through the service's RaiseEvent wrapper.
                if( aTolIndex <= 0 ) {
                    _GeometricToleranceViewService.RaiseEvent( () => _GeometricToleranceViewService.FeatureSelectionService.UpdateFeatureVisibilityAsPerSelectedToleranceType() );
                }

                // The per-type datum list is fetched again for the new type before candidates are
                // refilled, since candidate filling may depend on it.
                aTol.DatumsAsPerToleranceType = _GeometricToleranceViewService.GetDatums( ( int )aTol.ToleranceSymbol.ToleranceSymbolType.ToExactToleranceType() );
                DatumCandidatesService.Instance.PopulateDatumCandidates( aTol );

                // Every toleranced segment in every frame is updated, not only those in the
                // changed frame. Rows with no FeatCtrlFrameSegment are skipped.
                foreach( var segment in AllFeatCtrlFrameSegments.ToList() ) {
                    if( segment.FeatCtrlFrameSegment != null ) {
                        _GeometricToleranceViewService.UpdateSegmentDatumStateOnToleranceTypeChanged( segment.FeatCtrlFrameSegment );
                    }
                }
            }

            // All branches end by recomputing the symbol flags and the customized DRF flag, so
            // they match the new frame layout.
            UpdateSymbolVisibility();
            UpdateHasCustomizedDrf();
        }

        /// <summary>
        /// Handles a change on one of a segment's three datum slots; i_DatumIndex is 0, 1 or 2 for
        /// A, B or C. The segment index is found at event time, so it reflects moves made since
        /// registration.
        /// </summary>
        private void DatumPropertyChanged( string i_PropertyName, SegmentViewModel inSegment, FeatCtrlFrameDatum i_Datum, int i_DatumIndex ) {

            // return immedietly if event does not raise from view or user interface
            if( !_GeometricToleranceViewService.IsRaiseEventNeeded ) {
                return;
            }

            int aSegmentIndex = GetSegmentIndex( inSegment );
            if( aSegmentIndex == -1 ) {
                return;
            }

            switch( i_PropertyName ) {

                case "Datum":
                    if( i_Datum.Datum is null ) {
                        break;
                    }
                    // NewDatum is a selection that asks for a new datum. The combo is set back
                    // through RestoreToPreviousDatum and the OnDatDef callback is invoked, so no
                    // datum change is reported.
                    if( i_Datum.Datum == DatumViewItem.NewDatum ) {
                        RestoreToPreviousDatum( aSegmentIndex, i_DatumIndex );
                        OnDatDef();
                    }
                    else {
                        // Update the segment state from "None" to "State 1" if needed
                        if( i_Datum.Datum == DatumViewItem.NoneDatum ) {
                            _GeometricToleranceViewService.UpdateSegmentDatumStateOnDatumChanged( inSegment.FeatCtrlFrameSegment );
                        }
                        // NoneDatum is reported as the text "[x]"; any other datum is reported by
                        // its Name.
                        _GeometricToleranceViewService.OnDatumChanged?.RaiseEvent( i_Datum.Datum == DatumViewItem.NoneDatum ? "[x]" : i_Datum.Datum.Name, aSegmentIndex, i_DatumIndex );
                        // re-populate all datums in all datum symbols
                        if( i_DatumIndex == 0 ) { // datum changed in Datum A
                            RePopulateDatumCandaditesWhenDatumAChanged( inSegment.FeatCtrlFrameSegment );
                        }
                        else if( i_DatumIndex == 1 ) { // datum changed in Datum B
                            RePopulateDatumCandidatesWhenDatumBChanged( inSegment.FeatCtrlFrameSegment );
                        }

                        UpdateSymbolVisibility();
                        UpdateHasCustomizedDrf();
                        // Applies only under the ASME 2009 standard (see
                        // PopulateDatumDisplayName). It runs after the service has been told of
                        // the change, so the display name it reads reflects the new datum.
                        PopulateDatumDisplayName( aSegmentIndex, i_DatumIndex, i_Datum );
                        DatumChanged( i_DatumIndex );
                    }
                    break;

                case "DatumText":
                    // Typed text is ignored while the slot holds NewDatum or NoneDatum.
                    if( i_Datum.Datum == DatumViewItem.NewDatum || i_Datum.Datum == DatumViewItem.NoneDatum ) {
                        break;
                    }

                    // Blank text clears the slot to NoneDatum. The Datum setter may then raise the
                    // "Datum" case above.
                    if( string.IsNullOrWhiteSpace( i_Datum.DatumText ) ) {
                        i_Datum.Datum = DatumViewItem.NoneDatum;
                    }
                    else {
                        // One character must exactly equal the Name of a candidate that is marked
                        // IsMatched; otherwise the previous selection is restored.
                        if( i_Datum.DatumText.Length == 1 ) {
                            // single letter - choose from the datum list
                            DatumViewItem aDatum = i_Datum.Candidates.FirstOrDefault( i_Item => i_Item.IsMatched && i_Item.Name.Equals( i_Datum.DatumText ) );
                            if( aDatum == null ) {
                                RestoreToPreviousDatum( aSegmentIndex, i_DatumIndex );
                            }
                            else {
                                i_Datum.Datum = aDatum;
                            }
                        }
                        else {
                            // two letters seperated by a '-'
                            if( !i_Datum.DatumText.Contains( "-" ) ) {
                                // Longer text without a '-' is rejected, and the method returns
                                // without the visibility refresh below.
                                RestoreToPreviousDatum( aSegmentIndex, i_DatumIndex );
                                return;
                            }
                            // Example: "A-B" splits into "A" and "B" and is rejected only if
                            // neither trimmed token names a candidate. "A-B-C" splits into three
                            // tokens, skips that check and is accepted as a compound datum.
                            string[] tokens = i_Datum.DatumText.Split( '-' );
                            if( tokens.Length == 2 ) {
                                if( i_Datum.Candidates.FirstOrDefault( i_Item => i_Item.Name.Equals( tokens[0].Trim() ) ) == null &&
                                    i_Datum.Candidates.FirstOrDefault( i_Item => i_Item.Name.Equals( tokens[1].Trim() ) ) == null ) {
                                    RestoreToPreviousDatum( aSegmentIndex, i_DatumIndex );
                                    return;
                                }
                            }
                            // The compound name is written after the assignment. The explicit
                            // "Datum" notice then makes listeners re-read the datum with its new
                            // name.
                            i_Datum.Datum = DatumViewItem.CompoundDatum;
                            DatumViewItem.CompoundDatum.Name = i_Datum.DatumText;
                            i_Datum.RaisePropertyChanged( "Datum" ); // raise property changed
                        }
                    }

                    UpdateSymbolVisibility();
                    break;

                case "BoundarySymbol":
                    // Boundary and translation symbols are sent as their enum values cast to int,
                    // together with the segment and slot indices.
                    _GeometricToleranceViewService.OnDatumBoundaryChanged?.RaiseEvent( ( int )i_Datum.BoundarySymbol, aSegmentIndex, i_DatumIndex );
                    PopulateDatumDisplayName( aSegmentIndex, i_DatumIndex, i_Datum );
                    UpdateHasCustomizedDrf();
                    break;

                case "BoundarySize":
                    _GeometricToleranceViewService.OnDatumBoundarySizeChanged?.RaiseEvent( i_Datum.BoundarySize, aSegmentIndex, i_DatumIndex );
                    break;

                case "CustomizedDrf":
                    // The customized DRF text is wrapped in brackets before sending; for example,
                    // "abc" is sent as "[abc]".
                    _GeometricToleranceViewService.OnDatumCustomizedDrfChanged?.RaiseEvent( "[" + i_Datum.CustomizedDrf + "]", aSegmentIndex, i_DatumIndex );
                    break;

                case "TranslationSymbol":
                    _GeometricToleranceViewService.OnDatumTranslationChanged?.RaiseEvent( ( int )i_Datum.TranslationSymbol, aSegmentIndex, i_DatumIndex );
                    UpdateSymbolVisibility();
                    UpdateHasCustomizedDrf();
                    break;
            }
        }

        /// <summary>
        /// Under any standard other than ASME 2009 the datum's DisplayName is left unchanged.
        /// </summary>
        private void PopulateDatumDisplayName( int segmentIndex, int datumIndex, FeatCtrlFrameDatum i_Datum ) {

            if( _GeometricToleranceViewService.MainWindowModel.StandardType == GeoTolStandardType.Asme2009 ) {
                i_Datum.Datum.DisplayName = _GeometricToleranceViewService.GetDatumDisplayName( segmentIndex, datumIndex );
            }
        }

        /// <summary>
        /// Builds a new list on each read. Enum values are walked in declaration order, so the
        /// candidates appear in enum order, not in the order of the filter below.
        /// </summary>
        public List<ToleranceSymbolViewItem> ToleranceSymbolCandidates {
            get {

                // get the ToleranceType of the ToleranceControlFrame
                List<ToleranceSymbolViewItem> aSymbols = new List<ToleranceSymbolViewItem>();

                // only populate tolerances that work with the current Tolerance group
                foreach (ToleranceSymbolType aType in Enum.GetValues(typeof(ToleranceSymbolType)).OfType<ToleranceSymbolType>()) {
                    // Exactly fourteen types pass this filter. The three composite types are not
                    // among them, so they never enter a new frame's symbol list through this
                    // property.
                    if ( aType == ToleranceSymbolType.Position ||
                        aType == ToleranceSymbolType.Concentricity ||
                        aType == ToleranceSymbolType.Symmetry ||
                        aType == ToleranceSymbolType.Flatness ||
                        aType == ToleranceSymbolType.Angularity ||
                        aType == ToleranceSymbolType.Parallelism ||
                        aType == ToleranceSymbolType.Perpendicularity ||
                        aType == ToleranceSymbolType.LineProfile ||
                        aType == ToleranceSymbolType.SurfaceProfile ||
                        aType == ToleranceSymbolType.Circularity ||
                        aType == ToleranceSymbolType.TotalRunout ||
                        aType == ToleranceSymbolType.CircularRunout ||
                        aType == ToleranceSymbolType.Cylindricity ||
                        aType == ToleranceSymbolType.Straightness ) {

                        // Each item gets its group from GetToleranceGroup. For the types that pass
                        // the filter, IsMatched starts as true.
                        aSymbols.Add( new ToleranceSymbolViewItem {
                            ToleranceSymbolType = aType,
                            IsMatched = aType != ToleranceSymbolType.CompositeToleranceNext && aType != ToleranceSymbolType.CompositeToleranceBridged, // prevent these symbols from showing up in initial dropdown
                            Group = GetToleranceGroup( aType )
                        } );
                    }
                }

                return aSymbols;

            }
        }

        /// <summary>
        /// Maps a symbol type to a display group number. Example: Parallelism gives 1 and
        /// TotalRunout gives 3. Composite types, and any type matched by no case, give 7.
        /// </summary>
        private int GetToleranceGroup( ToleranceSymbolType inSymbolType ) {

            // 7 is the default. Groups 5 and 6 are never returned by this method.
            int aGroup = 7; // 'other' group
            switch( inSymbolType ) {

                case var type when type == ToleranceSymbolType.Straightness ||
                                  type == ToleranceSymbolType.Flatness ||
                                  type == ToleranceSymbolType.Circularity ||
                                  type == ToleranceSymbolType.Cylindricity ||
                                  type == ToleranceSymbolType.Roundness:

                    aGroup = 0;
                    break;

                case var type when type == ToleranceSymbolType.Angularity ||
                                  type == ToleranceSymbolType.Perpendicularity ||
                                  type == ToleranceSymbolType.Parallelism:

                    aGroup = 1;
                    break;

                case var type when type == ToleranceSymbolType.Position ||
                                  type == ToleranceSymbolType.Concentricity ||
                                  type == ToleranceSymbolType.Symmetry:

                    aGroup = 2;
                    break;

                case var type when type == ToleranceSymbolType.TotalRunout ||
                                  type == ToleranceSymbolType.CircularRunout:

                    aGroup = 3;
                    break;

                case var type when type == ToleranceSymbolType.LineProfile ||
                                  type == ToleranceSymbolType.SurfaceProfile:

                    aGroup = 4;
                    break;

                case var type when type == ToleranceSymbolType.CompositeToleranceStart ||
                                  type == ToleranceSymbolType.CompositeToleranceNext ||
                                  type == ToleranceSymbolType.CompositeToleranceBridged:

                    aGroup = 7;
                    break;
            }
            return aGroup;
        }

        #endregion


        #region "Private Class Event Methods"

        /// <summary>
        /// Shortcut to the shared frame collection on the editor model; reads always see the
        /// current collection.
        /// </summary>
        private ObservableCollection<FeatCtrlFrame> FeatureControlFrames => _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames;

        /// <summary>
        /// Invoked when a datum must be defined before it can be selected. It defaults to a no-op,
        /// so callers need no null check.
        /// </summary>
        public Action OnDatDef { get; set; } = () => { };

        private Action<int> DatumChanged = i_Value => { };

        public Action<ToleranceSymbolType> ToleranceSymbolChanged = i_Type => { };

        /// <summary>
        /// This method is used to recalculate available datum candidates once user selects datum in Datum-A
        /// Datums B and C will reload all the datums if datum-A is set to none
        /// </summary>
        /// <param name="inFeatCtrlFrameSegment"></param>
        private void RePopulateDatumCandaditesWhenDatumAChanged( FeatCtrlFrameSegment inFeatCtrlFrameSegment ) {

            // aSelectedDatumB and aSelectedDatumC are the same objects as DatumB and DatumC, so
            // setting Datum on either name changes the segment's slots.
            FeatCtrlFrameDatum aSelectedDatumB = inFeatCtrlFrameSegment.DatumB;
            FeatCtrlFrameDatum aSelectedDatumC = inFeatCtrlFrameSegment.DatumC;

            // Datum A is none
            if( inFeatCtrlFrameSegment.DatumA.Datum == DatumViewItem.NoneDatum ) {
                // With A set to None, B and C are cleared as well, and boundaries are turned off
                // for all three slots.
                inFeatCtrlFrameSegment.DatumA.HasBoundary = false;
                aSelectedDatumB.Datum = DatumViewItem.NoneDatum;
                inFeatCtrlFrameSegment.DatumB.HasBoundary = false;
                aSelectedDatumC.Datum = DatumViewItem.NoneDatum;
                inFeatCtrlFrameSegment.DatumC.HasBoundary = false;
            }

            // if Datum B is same, select None datum
            if( inFeatCtrlFrameSegment.DatumB.Name == inFeatCtrlFrameSegment.DatumA.Name ) {
                // Example: A = "A", B = "A", C = "B" clears B to None and keeps C. A later slot
                // may not repeat the datum in A.
                aSelectedDatumB.Datum = DatumViewItem.NoneDatum;
                inFeatCtrlFrameSegment.DatumB.HasBoundary = false;
            }

            // if Datum C is same, select None datum
            if( inFeatCtrlFrameSegment.DatumC.Name == inFeatCtrlFrameSegment.DatumA.Name ) {
                aSelectedDatumC.Datum = DatumViewItem.NoneDatum;
                inFeatCtrlFrameSegment.DatumC.HasBoundary = false;
            }

            // Reassigning all three slots and refilling candidates run through the service's
            // RaiseEvent wrapper. Candidates are refilled only when a frame containing the segment
            // is found.
            _GeometricToleranceViewService.RaiseEvent( () => {

                SetDatums( inFeatCtrlFrameSegment, inFeatCtrlFrameSegment.DatumA.Datum, aSelectedDatumB.Datum, aSelectedDatumC.Datum );
                FeatCtrlFrame aFeatCtrlFrame = GetTolerancedSegments( inFeatCtrlFrameSegment );
                if( aFeatCtrlFrame != null ) {
                    DatumCandidatesService.Instance.PopulateDatumCandidates( aFeatCtrlFrame, inFeatCtrlFrameSegment );
                }
            } );
        }

        /// <summary>
        /// This method is used to recalculate available datum candidates once user selects datum in Datum-B
        /// It will move datum C selection to None if selection I none and if datum B is same as datum A
        /// </summary>
        /// <param name="inFeatCtrlFrameSegment"></param>
        private void RePopulateDatumCandidatesWhenDatumBChanged( FeatCtrlFrameSegment inFeatCtrlFrameSegment ) {

            // Same cascade as for slot A, one level down: only C can be cleared here.
            FeatCtrlFrameDatum aSelectedDatumC = inFeatCtrlFrameSegment.DatumC;

            // The comparison is by Name, so any datum carrying NoneDatum's name counts as None.
            if( inFeatCtrlFrameSegment.DatumB.Name == DatumViewItem.NoneDatum.Name ) {
                inFeatCtrlFrameSegment.DatumB.HasBoundary = false;
                aSelectedDatumC.Datum = DatumViewItem.NoneDatum;
                inFeatCtrlFrameSegment.DatumC.HasBoundary = false;
            }

            // if Datum C is same, select None datum
            if( inFeatCtrlFrameSegment.DatumC.Name == inFeatCtrlFrameSegment.DatumB.Name ) {
                aSelectedDatumC.Datum = DatumViewItem.NoneDatum;
                inFeatCtrlFrameSegment.DatumC.HasBoundary = false;
            }

            _GeometricToleranceViewService.RaiseEvent( () => {

                SetDatums( inFeatCtrlFrameSegment, inFeatCtrlFrameSegment.DatumA.Datum, inFeatCtrlFrameSegment.DatumB.Datum, aSelectedDatumC.Datum );

                FeatCtrlFrame aFeatCtrlFrame = GetTolerancedSegments( inFeatCtrlFrameSegment );
                if( aFeatCtrlFrame != null ) {
                    DatumCandidatesService.Instance.PopulateDatumCandidates( aFeatCtrlFrame, inFeatCtrlFrameSegment );
                }
            } );
        }

        /// <summary>
        /// Assigns slots A, B and C in that order. Each assignment may raise that slot's change
        /// handler.
        /// </summary>
        public void SetDatums( FeatCtrlFrameSegment _FeatCtrlFrameSegment, DatumViewItem i_DatA, DatumViewItem i_DatB, DatumViewItem i_DatC ) {

            _FeatCtrlFrameSegment.DatumA.Datum = i_DatA;
            _FeatCtrlFrameSegment.DatumB.Datum = i_DatB;
            _FeatCtrlFrameSegment.DatumC.Datum = i_DatC;
        }

        /// <summary>
        /// Returns the first frame whose rows wrap this FeatCtrlFrameSegment, or null when no frame
        /// holds it.
        /// </summary>
        private FeatCtrlFrame GetTolerancedSegments( FeatCtrlFrameSegment inFeatCtrlFrameSegment ) {

            return _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.FirstOrDefault( inTol =>
                    inTol.Segments.Select( s => s.FeatCtrlFrameSegment ).Contains( inFeatCtrlFrameSegment ) );
        }

        /// <summary>
        /// Sets the selection for the Datum combox back to previous one
        /// </summary>
        /// <param name="i_SegmengIndex">Segment containing the datum</param>
        /// <param name="i_DatumIndex">Datum index</param>
        private void RestoreToPreviousDatum( int i_SegmengIndex, int i_DatumIndex ) {

            // BeginInvoke queues the raise on the current thread's dispatcher, so it runs after
            // the current change handling has finished. The "[+]" text asks the service to reset
            // that slot's selection.
            Dispatcher.CurrentDispatcher.BeginInvoke( new Action( () => {

                _GeometricToleranceViewService.OnDatumChanged?.RaiseEvent( "[+]", i_SegmengIndex, i_DatumIndex );
            } ) );
        }

        #endregion

        #region Public Class Methods

        /// <summary>
        /// Removes the frame at inTolIndex; an index out of range does nothing. Pass false for
        /// inIsUpdateReporting to keep the rows' reporting entries.
        /// </summary>
        public void RemoveTolerance( int inTolIndex, bool inIsUpdateReporting = true ) {

            if( inTolIndex < 0 || inTolIndex >= GeometricToleranceViewService.Instance.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.Count ) {
                return;
            }

            // update reporting
            if( inIsUpdateReporting ) {

                // Reporting entries are matched by row reference. Rows without an entry are
                // skipped.
                foreach( SegmentViewModel segment in GeometricToleranceViewService.Instance.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames[inTolIndex].Segments ) {
                    var analysisOption = GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.FirstOrDefault( a => a.Segment == segment );
                    if( analysisOption != null ) {
                        GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.Remove( analysisOption );
                    }
                }
            }
            // update view
            GeometricToleranceViewService.Instance.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.RemoveAt( inTolIndex );
            // Runs only after the frame is gone, so the recomputed flags reflect the shorter list.
            UpdateSymbolVisibility();
        }

        #endregion

        #region Private Class Methods

        /// <summary>
        /// Register event handlers for the segment.
        /// </summary>
        /// <param name="inSegmentViewModel"></param>
        private void RegisterSegment( SegmentViewModel inSegmentViewModel ) {

            // Requires a row with a FeatCtrlFrameSegment. Per-unit rows are not passed here.
            FeatCtrlFrameSegment aSegment = inSegmentViewModel.FeatCtrlFrameSegment;

            // Replaces the zone's boundary choices with RFS, MMB and NONE, in that order.
            aSegment.Zone.BoundarySymbols = new ObservableCollection<BoundarySymbolType> {
                BoundarySymbolType.RFS,
                BoundarySymbolType.MMB,
                BoundarySymbolType.NONE
            };

            // Zone edits are sent with the row's current flattened index, looked up each time.
            // Rows that have been removed from every frame are ignored.
            aSegment.Zone.PropertyChanged += ( inSender, inArgs ) => {

                if( !_GeometricToleranceViewService.IsRaiseEventNeeded ) {
                    return;
                }

                int aSegmentIndex = GetSegmentIndex( inSegmentViewModel );
                if( aSegmentIndex == -1 ) {
                    return;
                }

                // Each zone property maps to one service event. Enum values are cast to int, and
                // strings are passed as they are.
                switch( inArgs.PropertyName ) {

                    case "ZoneValue": {
                            _GeometricToleranceViewService.OnToleranceValueChanged?.RaiseEvent( aSegment.Zone.ZoneValue, aSegmentIndex );
                            break;
                        }

                    // A zone symbol change also re-evaluates whether the planar zone button is
                    // shown.
                    case "ZoneSymbol": {
                            _GeometricToleranceViewService.OnZoneSymbolChanged?.RaiseEvent( ( int )aSegment.Zone.ZoneSymbol.ZoneSymbolType, aSegmentIndex );
                            UpdatePlanarZoneButton();
                            break;
                        }

                    case "BoundarySymbol": {
                            _GeometricToleranceViewService.OnToleranceZoneBoundaryChanged?.RaiseEvent( ( int )aSegment.Zone.BoundarySymbol, aSegmentIndex );
                            break;
                        }

                    case "ProjectionSymbol": {
                            _GeometricToleranceViewService.OnProjectionTypeChanged?.RaiseEvent( ( int )aSegment.Zone.ProjectionSymbol, aSegmentIndex );
                            break;
                        }

                    case "ProjectionValue": {
                            _GeometricToleranceViewService.OnProjectionLengthChanged?.RaiseEvent( aSegment.Zone.ProjectionValue, aSegmentIndex );
                            break;
                        }

                    case "TangentSymbol": {
                            _GeometricToleranceViewService.OnTangentTypeChanged?.RaiseEvent( ( int )aSegment.Zone.TangentSymbol, aSegmentIndex );
                            break;
                        }

                    case "UnequalZoneSymbol": {
                            _GeometricToleranceViewService.OnUnequalZoneTypeChanged?.RaiseEvent( ( int )aSegment.Zone.UnequalZoneSymbol, aSegmentIndex );
                            break;
                        }

                    case "UnequalZoneValue": {
                            _GeometricToleranceViewService.OnUnequalZoneValueChanged?.RaiseEvent( aSegment.Zone.UnequalZoneValue, aSegmentIndex );
                            break;
                        }
                }
            };

            // The three datum handlers differ only in the slot object and index passed (0, 1, 2).
            // All of them forward to DatumPropertyChanged.
            aSegment.DatumA.PropertyChanged += ( inSender, inArgs ) => {

                if( !_GeometricToleranceViewService.IsRaiseEventNeeded ) {
                    return;
                }
                DatumPropertyChanged( inArgs.PropertyName, inSegmentViewModel, aSegment.DatumA, 0 );
            };

            aSegment.DatumB.PropertyChanged += ( inSender, inArgs ) => {

                if( !_GeometricToleranceViewService.IsRaiseEventNeeded ) {
                    return;
                }
                DatumPropertyChanged( inArgs.PropertyName, inSegmentViewModel, aSegment.DatumB, 1 );
            };

            aSegment.DatumC.PropertyChanged += ( inSender, inArgs ) => {

                if( !_GeometricToleranceViewService.IsRaiseEventNeeded ) {
                    return;
                }
                DatumPropertyChanged( inArgs.PropertyName, inSegmentViewModel, aSegment.DatumC, 2 );
            };

            // DatumState, cast to int, is used as the slot to fill next.
            aSegment.CreateDatumCommand = new RelayCommand( () => {

                // With no candidates for that slot, the user is prompted through OnDatDef and the
                // slot selection is reset instead of a datum being added.
                if( !aSegment.HasAvailabeCandidates( ( int )aSegment.DatumState ) ) {
                    int aSegmentIndex = GetSegmentIndex( inSegmentViewModel );
                    RestoreToPreviousDatum( aSegmentIndex, ( int )aSegment.DatumState );
                    OnDatDef();
                }
                else {
                    // The state moves forward only when AddDatum reports success. The service's
                    // state update runs either way.
                    if( aSegment.AddDatum( ( int )aSegment.DatumState ) ) {
                        aSegment.DatumState++;
                    }

                    // Update the segment state from "None" to "State 1" if needed
                    _GeometricToleranceViewService.UpdateSegmentDatumStateOnDatumChanged( aSegment );
                }
            } );
        }

        /// <summary>
        /// Wraps a FeatCtrlFrameSegment in a toleranced row, then adds, registers and reports it,
        /// in that order.
        /// </summary>
        private void AddCompositeSegment( FeatCtrlFrame inFeatCtrlFrame, FeatCtrlFrameSegment inSegment ) {

            // Set the segment type.
            var aSegmentViewModel = new SegmentViewModel {
                FeatCtrlFrameSegment = inSegment,
                SegmentType = SegmentType.Tolerance
            };
            // Added before reporting, because AddSegmentForReporting needs the row to be findable
            // in the flattened list.
            inFeatCtrlFrame.Segments.Add( aSegmentViewModel );
            RegisterSegment( aSegmentViewModel );
            AddSegmentForReporting( aSegmentViewModel );

            UpdateSymbolVisibility();
        }

        /// <summary>
        /// Removes the row and its reporting entry by reference. When the row is not in the given
        /// frame, nothing changes and no refresh runs.
        /// </summary>
        public void RemoveSegment( FeatCtrlFrame inCtrlFrameEditorTolerancedSegments, SegmentViewModel inSegment ) {

            var aSegment = inCtrlFrameEditorTolerancedSegments.Segments.FirstOrDefault( s => s == inSegment );
            if( aSegment != null ) {
                inCtrlFrameEditorTolerancedSegments.Segments.Remove( aSegment );
                var analysisOption = GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.FirstOrDefault( a => a.Segment == inSegment );
                if( analysisOption != null ) {
                    GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.Remove( analysisOption );
                }
    
                // The names of the remaining reporting entries are left as they were.
                UpdateSymbolVisibility();
            }
        }

        /// <summary>
        /// Update feature control frame model that control all UI display aspect
        /// </summary>
        public void UpdateSymbolVisibility() {

            // Filter out any null items which may be in the feature control frame collection.
            List<FeatCtrlFrame> aFeatCtrlFrames = FeatureControlFrames.Where( t => t != null ).ToList();

            // set last and first items to visible to true if required, all other middle rows should be set to false
            ToleranceSymbolViewItem aPreviousToleranceSymbol = null;
            // Walks frames in display order. aPreviousToleranceSymbol carries the symbol of the
            // frame just above into the next pass.
            foreach( FeatCtrlFrame aTol in aFeatCtrlFrames ) {

                // dont highlight bridged composite unless more than one segment
                ToleranceSymbolViewItem aCompositeBridged = aTol.ToleranceSymbols.FirstOrDefault( symbol => symbol.ToleranceSymbolType == ToleranceSymbolType.CompositeToleranceBridged );
                // The bridged option is offered only on frames with at least two rows.
                if( aCompositeBridged != null ) {
                    aCompositeBridged.IsMatched = aTol.Segments.Count > 1;
                }

                // dont highlight the toggle unless last row
                ToleranceSymbolViewItem aCompositeLast = aTol.ToleranceSymbols.FirstOrDefault( symbol => symbol.ToleranceSymbolType == ToleranceSymbolType.CompositeToleranceStart );
                // The composite-start option is offered only on the last frame.
                if( aCompositeLast != null ) {
                    aCompositeLast.IsMatched = ( aTol == aFeatCtrlFrames.LastOrDefault() );
                }

                // composite next - only when the previous frame has the same symbol
                ToleranceSymbolViewItem aCompositeNext = aTol.ToleranceSymbols.FirstOrDefault( symbol => symbol.ToleranceSymbolType == ToleranceSymbolType.CompositeToleranceNext );
                // The composite-next option is offered only when the frame above has the same
                // symbol type and that type is Position, TotalRunout or CircularRunout. Example:
                // [Position, Position] offers it on the second frame; [Position, Flatness] does
                // not.
                if( aCompositeNext != null ) {
                    aCompositeNext.IsMatched = false;

                    // restrict combonation
                    if( aPreviousToleranceSymbol != null &&
                        aPreviousToleranceSymbol.ToleranceSymbolType == aTol.ToleranceSymbol.ToleranceSymbolType ) {

                        if( aPreviousToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.Position ||
                            aPreviousToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.TotalRunout ||
                            aPreviousToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.CircularRunout ) {

                            aCompositeNext.IsMatched = true;
                        }
                    }
                }

                // Null frames were filtered out above, so they neither break nor reset this chain.
                aPreviousToleranceSymbol = aTol.ToleranceSymbol;
            }

            // add a border around every tolerance frame and segment row
            UpdateBorder();

            // The first row is taken from the service's own flattened list. When there is no row,
            // deleting is disabled and the per-unit and composite checks are skipped.
            var aFirstSegment = _GeometricToleranceViewService.AllFeatCtrlFrameSegments.FirstOrDefault();

            // The default orientation label is set here and replaced below only when a per-unit
            // row exists.
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsAllowedToCreateSegment = IsAllowedToCreateSegment;
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsAllowedToDeleteSegment = aFirstSegment != null;

            _GeometricToleranceViewService.MainWindowModel.HasOutputAlignment = _GeometricToleranceViewService.HasOutputAlignment();
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.Orientation = PcDmisShared.Properties.Resources.ZoneOrientation;

            if( aFirstSegment != null ) {


                // Takes the first row of the first row's frame, which is where a per-unit layout
                // keeps its toleranced segment.
                var aFeatCtrlFrameSegment = aFirstSegment.FeatCtrlFrame.Segments[0].FeatCtrlFrameSegment;


                // validate Perunit segment
                PerUnitEntity aSegment = GetPerunitEntity();
                // A per-unit layout turns off datum creation on that first segment and uses the
                // unit orientation label.
                if( aSegment != null ) {

                    // no datums can be selected for a perunit segment
                    if( aFeatCtrlFrameSegment != null ) {
                        aFeatCtrlFrameSegment.IsDatumAllowedToCreate = false;
                    }

                    aSegment.HasShape = _GeometricToleranceViewService.HasPerunitShape();
                    aSegment.HasIJK = _GeometricToleranceViewService.HasPerunitIJK();
                    _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.Orientation = PcDmisShared.Properties.Resources.UnitOrientation;
                }
                else if( aFeatCtrlFrameSegment != null ) {

                    // update the DatumState for each segment in each tolerance
                    _GeometricToleranceViewService.UpdateSegmentDatumStateOnDatumChanged( aFeatCtrlFrameSegment );
                }

                // validate composite
                foreach( ToleranceSymbolViewItem symbol in aFirstSegment.ToleranceSymbols ) {
                    // Each symbol is checked again against the feature, per-unit and composite
                    // rules in UpdateIsMatched.
                    UpdateIsMatched( symbol );
                }
            }

            _GeometricToleranceViewService.MainWindowModel.HasWorkPlane = _GeometricToleranceViewService.HasWorkplane();
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasLengthVersusWidth = _GeometricToleranceViewService.HasLengthOrWidthToggle();

            UpdatePlanarZoneButton();
            UpdateHasAdvancedModifiers();
            UpdateHasConnicity();
            UpdateHasMediaPoints();
            UpdateHasLocalSizeOptions();
            UpdateHasZoneBoundary();
            UpdateHasCustomizedDrf();

            UpdateHasRunoutZone();
            UpdateHasIterateRePierce();

            _GeometricToleranceViewService.MainWindowModel.HasDatumFeatureFittingMathType = _GeometricToleranceViewService.HasDatumMathType();
            _GeometricToleranceViewService.MainWindowModel.HasConsideredFeatureFittingMathType = _GeometricToleranceViewService.HasFeatureMathType();
            _GeometricToleranceViewService.MainWindowModel.HasToleranceZoneMathType = _GeometricToleranceViewService.HasToleranceZoneMathType();

            _GeometricToleranceViewService.MainWindowModel.InterpretationNotesText = _GeometricToleranceViewService.GetInterpretationNotes();
            // Each notes text is shown only when it is not null or empty.
            _GeometricToleranceViewService.MainWindowModel.InterpretationNotesTextIsVisible = !string.IsNullOrEmpty( _GeometricToleranceViewService.GetInterpretationNotes() );

            _GeometricToleranceViewService.MainWindowModel.DatumNotesText = _GeometricToleranceViewService.GetDatumNotes();
            _GeometricToleranceViewService.MainWindowModel.DatumNotesTextIsVisible = !string.IsNullOrEmpty( _GeometricToleranceViewService.GetDatumNotes() );

            _GeometricToleranceViewService.MainWindowModel.LinkToDFDocumentationIsVisible = _GeometricToleranceViewService.GetLinkToDFDocumentationIsVisible();
            _GeometricToleranceViewService.MainWindowModel.LinkToCommonDatumsIsVisible = _GeometricToleranceViewService.GetLinkToCommonDatumsIsVisible();
        }

        /// <summary>
        /// Copies the service's runout zone availability into the editor model.
        /// </summary>
        public void UpdateHasRunoutZone() {

            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasRunoutOptions = _GeometricToleranceViewService.HasRunoutZoneOptions();
        }

        /// <summary>
        /// Starts from whether the service allows the type for the selected feature, then narrows
        /// by layout. The per-unit check comes first, so it wins over the composite check.
        /// </summary>
        public void UpdateIsMatched( ToleranceSymbolViewItem inToleranceSymbolViewItem ) {

            bool aIsMatched = _GeometricToleranceViewService.IsToleranceTypeAllowedAsPerSelectedFeature( ( int )inToleranceSymbolViewItem.ToleranceSymbolType );

            // validate Perunit types
            if( GetPerunitEntity() != null ) {
                // With a per-unit row, only Flatness, Straightness and CircularRunout can remain
                // matched.
                aIsMatched = aIsMatched &&
                             ( inToleranceSymbolViewItem.ToleranceSymbolType == ToleranceSymbolType.Flatness ||
                               inToleranceSymbolViewItem.ToleranceSymbolType == ToleranceSymbolType.Straightness ||
                               inToleranceSymbolViewItem.ToleranceSymbolType == ToleranceSymbolType.CircularRunout );
            }
            else if( IsComposite() ) {
                // In a composite layout, only Position, TotalRunout and CircularRunout can remain
                // matched.
                aIsMatched = aIsMatched &&
                             ( inToleranceSymbolViewItem.ToleranceSymbolType == ToleranceSymbolType.Position ||
                               inToleranceSymbolViewItem.ToleranceSymbolType == ToleranceSymbolType.TotalRunout ||
                               inToleranceSymbolViewItem.ToleranceSymbolType == ToleranceSymbolType.CircularRunout );
            }

            inToleranceSymbolViewItem.IsMatched = aIsMatched;
        }

        /// <summary>
        /// Finds the per-unit entity only in the layout AddPerunitSegment builds.
        /// </summary>
        public PerUnitEntity GetPerunitEntity() {

            PerUnitEntity aSegment = null;
            // Exactly one frame with exactly two rows is required. The second row's PerUnitEntity
            // is returned, which is null when that row is a toleranced segment. Any other layout
            // returns null.
            if( _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.Count == 1 ) {
                var aFeatCtrlFrame = _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.First();
                if( aFeatCtrlFrame.Segments.Count() == 2 ) {
                    aSegment = aFeatCtrlFrame.Segments[1].PerUnitEntity;
                }
            }

            return aSegment;
        }

        private bool IsComposite() {

            bool aIsComposite = false;
            if( _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.Count == 1 ) {

                // count the number of non perunit segments
                if( _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.First().Segments.Where( s => s.PerUnitEntity == null ).Count() > 1 ) {
                    // Composite means a single frame holding more than one row without a
                    // PerUnitEntity. Multi-frame layouts return false here.
                    aIsComposite = true;
                }
            }

            return aIsComposite;
        }


        /// <summary>
        /// Does nothing when there is no per-unit entity.
        /// </summary>
        public void UpdateHasPerunitIJK() {
            PerUnitEntity aPerunitSegment = GetPerunitEntity();
            if( aPerunitSegment != null ) {
                aPerunitSegment.HasIJK = _GeometricToleranceViewService.HasPerunitIJK();
            }
        }

        public void UpdateHasIterateRePierce() {
            _GeometricToleranceViewService.MainWindowModel.HasIterateRePierce = _GeometricToleranceViewService.HasIterateRepierce();
            // Stored as the negation of the service's RequiresIterateRepierce.
            _GeometricToleranceViewService.MainWindowModel.UnrequiredIterateRepierce = !_GeometricToleranceViewService.RequiresIterateRepierce();
        }

        /// <summary>
        /// Copies the service's planar zone availability into the editor model.
        /// </summary>
        public void UpdatePlanarZoneButton() {
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsPlanarZoneVisible = _GeometricToleranceViewService.HasPlannarZone();
        }

        /// <summary>
        /// Builds the local size choices with NoIndicatorSpecified first.
        /// </summary>
        public void UpdateLocalSizeOptions() {

            List<LocalSizeOption> aOptions = new List<LocalSizeOption> {
                LocalSizeOption.NoIndicatorSpecified // default should always be blank
            };

            // Integers from the service that are not defined LocalSizeOption values are dropped,
            // and the rest keep the service's order.
            aOptions.AddRange( _GeometricToleranceViewService.GetLocalSizeOptions().Where( i => Enum.IsDefined( typeof( LocalSizeOption ), i ) ).Select( i => ( LocalSizeOption )i ) );
            _GeometricToleranceViewService.MainWindowModel.LocalSizeOptions = aOptions;
        }

        /// <summary>
        /// The customized DRF option is offered only for one toleranced segment under ASME 2018
        /// whose datums all fit the two tests below. It is never offered while advanced modifiers
        /// are on.
        /// </summary>
        public void UpdateHasCustomizedDrf() {

            // A slot passes when it is None, has no boundary, has the NONE boundary symbol, or has
            // a boundary symbol named "C".
            Func<FeatCtrlFrameDatum, bool> IsDatumValidForCustomizedDrf = ( inItem ) => {
                return ( inItem.Datum == DatumViewItem.NoneDatum || !inItem.HasBoundary || inItem.BoundarySymbol == BoundarySymbolType.NONE
                || inItem.BoundarySymbol.ToString() == "C" );
            };

            // Despite its name, this returns true for the Fixed translation symbol, and any slot
            // with Fixed fails the condition.
            Func<FeatCtrlFrameDatum, bool> IsTranslationNone = ( inItem ) => {
                return ( inItem.TranslationSymbol == TranslationSymbolType.Fixed );
            };

            if( !_GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsAdvancedModifiers ) {
                var aAllSegments = _GeometricToleranceViewService.AllFeatCtrlFrameSegments.ToList();
                var aFirstSegment = aAllSegments.FirstOrDefault();

                // Besides the datum tests, there must be exactly one segment in all frames, the
                // frame symbol must be Position, CircularRunout or TotalRunout, and DatumState
                // must be above 0.
                _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasCustomizedDrf =
                    (
                        aFirstSegment != null &&
                        aAllSegments.Count == 1 &&
                        ( aFirstSegment.FeatCtrlFrame.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.Position ||
                        aFirstSegment.FeatCtrlFrame.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.CircularRunout ||
                        aFirstSegment.FeatCtrlFrame.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.TotalRunout ) &&
                        _GeometricToleranceViewService.MainWindowModel.StandardType == GeoTolStandardType.Asme2018 &&
                        ( ( int )aFirstSegment.DatumState > 0 ) && IsDatumValidForCustomizedDrf( aFirstSegment.DatumA ) &&
                        !IsTranslationNone( aFirstSegment.DatumA ) && IsDatumValidForCustomizedDrf( aFirstSegment.DatumB ) &&
                        !IsTranslationNone( aFirstSegment.DatumB ) && IsDatumValidForCustomizedDrf( aFirstSegment.DatumC ) &&
                        !IsTranslationNone( aFirstSegment.DatumC )
                        );
            }
            else {
                // Turning advanced modifiers on always hides the customized DRF option.
                _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasCustomizedDrf = false;
            }
        }

        public void UpdateHasAdvancedModifiers() {

            // Customized DRF and advanced modifiers exclude each other: while the DRF is on,
            // advanced modifiers are switched off and hidden.
            if( _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsCustomizedDrf ) {
                _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsAdvancedModifiers = false;
                _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasAdvancedModifiers = false;
            }
            else {
                // Only the first frame is checked. When there are no frames, advanced modifiers
                // stay hidden.
                bool aDatumIsSelected = false;

                // find any valid datums
                FeatCtrlFrame aCtrlFrame = _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.FirstOrDefault();
                if( aCtrlFrame != null ) {

                    // validate DatumState states 1, 2 or 3 - ignore measure state 0
                    aDatumIsSelected = aCtrlFrame.Segments.Select( s => s.FeatCtrlFrameSegment ).Where( s => s != null ).Any( s => ( int )s.DatumState > 0 ) &&
                        ( aCtrlFrame.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.Position ||
                          aCtrlFrame.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.TotalRunout ||
                          aCtrlFrame.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.CircularRunout );
                }

                // IsAdvancedModifiers is not reset in this branch, so a previous choice survives
                // when the option is hidden again.
                _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasAdvancedModifiers = aDatumIsSelected;
            }
        }

        public void UpdateHasConnicity() {
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasConicity = _GeometricToleranceViewService.HasConicity();
        }

        /// <summary>
        /// Copies the service's median point availability into the editor model.
        /// </summary>
        public void UpdateHasMediaPoints() {

            bool aHasMedianPoints = _GeometricToleranceViewService.HasMedianPoints();
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.HasMedianPoints = aHasMedianPoints;
            // When median points are unavailable, IsMedianPoints is forced to true rather than
            // left as it was.
            if( !aHasMedianPoints ) {
                _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.IsMedianPoints = true;
            }
        }

        public void UpdateHasLocalSizeOptions() {
            _GeometricToleranceViewService.MainWindowModel.HasLocalSizeOption = _GeometricToleranceViewService.HasLocalSizeOption();
        }

        /// <summary>
        /// Applies one service-wide answer to every toleranced segment; per-unit rows are skipped.
        /// </summary>
        public void UpdateHasZoneBoundary() {

            var aSegments = AllFeatCtrlFrameSegments.ToList();
            foreach( SegmentViewModel aSegment in aSegments ) {
                if( aSegment.FeatCtrlFrameSegment != null ) {
                    aSegment.FeatCtrlFrameSegment.Zone.HasBoundary = _GeometricToleranceViewService.HasMaterialCondition();
                }
            }
        }

        /// <summary>
        /// Only the frame collection is cleared here. The flags are then recomputed against the
        /// empty collection.
        /// </summary>
        public void ClearTolerances() {
            _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.Clear();
            UpdateSymbolVisibility();
        }

        #endregion

        #region "UI MarginRow Events"

        /// <summary>
        /// Sets row margins so that neighbouring bordered rows overlap by one pixel instead of
        /// drawing two lines.
        /// </summary>
        private void UpdateBorder() {

            // get the full truth list of rows
            var aRows = new List<MarginRow>();
            // Per-unit rows contribute their PerUnitEntity and all other rows their
            // FeatCtrlFrameSegment, so both must be MarginRow objects.
            foreach( FeatCtrlFrame aTolerance in _GeometricToleranceViewService.MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames ) {
                foreach( SegmentViewModel s in aTolerance.Segments ) {
                    if( s.SegmentType == SegmentType.Perunit ) {
                        aRows.Add( s.PerUnitEntity );
                    } else {
                        aRows.Add( s.FeatCtrlFrameSegment );
                    }
                }
            }

            // color all the rows as expected
            MarginRow aLast = null;
            // First, last and middle are decided by reference comparison against the whole
            // flattened list, across frame boundaries.
            foreach( MarginRow aRow in aRows ) {

                // Only perunit to composite - two bordered lines, red line to overlay the segment
                if( aRow is PerUnitEntity && aLast != null ) {

                    // When a per-unit row follows a segment, only the segment's bottom margin is
                    // changed, and the per-unit row keeps its current margin.
                    if( aLast is FeatCtrlFrameSegment ) {
                        aLast.Margin = new Thickness( 0, 0, 0, -1 );
                    }
                }

                // first row should be boRower only
                else if( aRow == aRows.First() && aRow != aRows.Last() ) {
                    // Example with three rows: the first gets bottom -1, the middle gets top and
                    // bottom -1, and the last gets top -1. A single row gets no overlap.
                    aRow.Margin = new Thickness( 0, 0, 0, -1 );
                }
                else if( aRow != aRows.First() && aRow == aRows.Last() ) {
                    aRow.Margin = new Thickness( 0, -1, 0, 0 );
                }
                else if( aRow != aRows.First() && aRow != aRows.Last() ) {
                    aRow.Margin = new Thickness( 0, -1, 0, -1 );
                }
                else {
                    aRow.Margin = new Thickness( 0 );
                }

                // aLast is updated after each row, so the per-unit case always looks at the row
                // just before it.
                aLast = aRow;
            }
        }


        #endregion

		/// <summary>
		/// Set once in the constructor; it gives access to MainWindowModel and to every event this
		/// class raises.
		/// </summary>
		private readonly GeometricToleranceViewService _GeometricToleranceViewService;
	}
}
