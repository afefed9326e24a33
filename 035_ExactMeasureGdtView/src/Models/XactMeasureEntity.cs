/*
 * Holds the editable feature control frame segment for one tolerance and turns user edits on it
 * into service events. The constructor, and any later assignment of FeatCtrlFrameSegment, hooks up
 * the segment, its zone and its three datums. Each change then flows through a handler that reads
 * the current segment and forwards the new value to ExactMeasureGdtViewService.Instance, tagged
 * with ToleranceIndex. For datum changes, the handler also clears dependent datums and recomputes
 * which candidates each dropdown may show. Datum letters come from AllDatums and are filtered by
 * DatumsAsPerToleranceType inside PopulateDatumCandidates. GetDatumState asks the service which
 * datum slots the tolerance permits and reports the next slot still to fill.
 */
using DimensionSharedViews.Models;
using DimensionSharedViews.Helpers;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using ToleranceStateTypes = DimensionSharedViews.Views.XactMeasure.ToleranceStateTypes;

namespace ExactMeasureGdtView.Models
{
  /// <summary>
  /// This class, the ViewModel of MVVM, defines the data to be used in the Measured Feature section of ExactMeasure.
  /// </summary>
  public class XactMeasureEntity : NotifyPropertyObject
  {
    /// <summary>
    /// Backing field shared by every handler; the handlers read it instead of their sender, so they
    /// act on whichever segment is currently assigned.
    /// </summary>
    private FeatCtrlFrameSegment _FeatCtrlFrameSegment = null;
    /// <summary>
    /// This function checks whether "No Datum" is applicable for tolerance.
    /// </summary>
    /// <param name="i_ToleranceIndex">Tolerance Index.</param>
    private bool IsNoDatumAllowed(int i_ToleranceIndex) =>
        !ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 0);

    /// <summary>
    /// This function checks whether only "Primary Datum" is applicable for tolerance.
    /// </summary>
    /// <param name="i_ToleranceIndex">Tolerance Index.</param>
    private bool IsOnlyPrimaryDatumAllowed(int i_ToleranceIndex) =>
        ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 0) &&
        !ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 1) &&
        !ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 2);

    /// <summary>
    /// This function checks whether only "Primary" and "Secondary Datum" are applicable for tolerance.
    /// </summary>
    /// <param name="i_ToleranceIndex">Tolerance Index.</param>
    private bool IsOnlyPrimaryAndSecondaryDatumAllowed(int i_ToleranceIndex) =>
        ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 0) &&
        ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 1) &&
        !ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 2);

    /// <summary>
    /// This function checks whether "Tertiary Datum" is applicable for tolerance.
    /// </summary>
    /// <param name="i_ToleranceIndex">Tolerance Index.</param>
    private bool IsTertiaryDatumAllowed(int i_ToleranceIndex) =>
        ExactMeasureGdtViewService.Instance.CanUseDatum(i_ToleranceIndex, 2);

    /// <summary>
    /// This method determines which datum is applicable for the tolerance.
    /// </summary>
    /// <param name="i_ToleranceState">Tolerance State.</param>
    public SegmentDatumState GetDatumState(ToleranceStateTypes i_ToleranceState)
    {
      // Only tolerance index 1 can return NoDatum early; for other indices the slot checks below
      // run even when slot 0 is not permitted.
      if (ToleranceIndex == 1 && IsNoDatumAllowed(ToleranceIndex))
      {
        return SegmentDatumState.NoDatum;
      }

      // Each permitted-slot branch returns the first empty slot in order A, B, C, or the full
      // state when every permitted slot is filled.
      if (IsOnlyPrimaryDatumAllowed(ToleranceIndex))
      {
        if (FeatCtrlFrameSegment.DatumA.Datum == DatumViewItem.NoneDatum)
        {
          return SegmentDatumState.DatAToAdd;
        }
        else
        {
          return SegmentDatumState.DatA;
        }
      }

      // Example: the service permits slots 0 and 1 but not 2, DatumA is set and DatumB is
      // NoneDatum, so this branch returns DatBToAdd.
      if (IsOnlyPrimaryAndSecondaryDatumAllowed(ToleranceIndex))
      {
        if (FeatCtrlFrameSegment.DatumA.Datum == DatumViewItem.NoneDatum)
        {
          return SegmentDatumState.DatAToAdd;
        }
        else if (FeatCtrlFrameSegment.DatumB.Datum == DatumViewItem.NoneDatum)
        {
          return SegmentDatumState.DatBToAdd;
        }
        else
        {
          return SegmentDatumState.DatAB;
        }
      }

      // This branch is checked last and tests only slot 2, so it also catches tolerances where the
      // service permits slot 2 without slot 0 or 1.
      if (IsTertiaryDatumAllowed(ToleranceIndex))
      {
        if (FeatCtrlFrameSegment.DatumA.Datum == DatumViewItem.NoneDatum)
        {
          return SegmentDatumState.DatAToAdd;
        }
        else if (FeatCtrlFrameSegment.DatumB.Datum == DatumViewItem.NoneDatum)
        {
          return SegmentDatumState.DatBToAdd;
        }
        else if (FeatCtrlFrameSegment.DatumC.Datum == DatumViewItem.NoneDatum)
        {
          return SegmentDatumState.DatCToAdd;
        }
        else
        {
          return SegmentDatumState.DatABC;
        }
      }

      // Reached only when neither slot 0 nor slot 2 is permitted and the tolerance index is not 1.
      return SegmentDatumState.NoDatum;
    }

    /// <summary>
    /// Delegate for datum definition window opening.
    /// </summary>
    public Action OnDatDef { get; set; } = () => { };

    /// <summary>
    /// List of all datum letters available in database.
    /// </summary>
    public List<string> AllDatums = new List<string>();

    /// <summary>
    /// List of datum letters that match the tolerance type.
    /// </summary>
    public List<string> DatumsAsPerToleranceType = new List<string>();

    /// <summary>
    /// Delegate for tolerance symbol change in the TolSymbol Combobox.
    /// </summary>
    public Action<ToleranceSymbolType> ToleranceSymbolChanged = (ToleranceSymbolType i_Type) => { };

    /// <summary>
    /// Invoked with the datum slot (0 for A, 1 for B, 2 for C) after a Datum change other than
    /// NewDatum has been reported and, for A or B, candidate repopulation has been requested.
    /// </summary>
    public Action<int> DatumChanged = (int i_Value) => { };

    /// <summary>
    /// Constructor of XactMeasureEntity
    /// </summary>
    public XactMeasureEntity()
    {
      _FeatCtrlFrameSegment = new FeatCtrlFrameSegment();
      // These handlers are attached to the segment created here and moved to any segment assigned
      // later through the property.
      SubscribeSegment(_FeatCtrlFrameSegment, true);
    }

    /// <summary>
    /// Attaches or detaches the same five handlers as a set, so a replaced segment stops raising
    /// events into this entity; a null segment is ignored, but the segment's Zone and its three
    /// datums must be non-null.
    /// </summary>
    private void SubscribeSegment(FeatCtrlFrameSegment i_Segment, bool i_Attach)
    {
      if (i_Segment == null)
      {
        return;
      }

      if (i_Attach)
      {
        i_Segment.PropertyChanged += FeatCtrlFrameSegmentPropertyChanged;
        i_Segment.Zone.PropertyChanged += Zone_PropertyChanged;
        i_Segment.DatumA.PropertyChanged += DatumA_PropertyChanged;
        i_Segment.DatumB.PropertyChanged += DatumB_PropertyChanged;
        i_Segment.DatumC.PropertyChanged += DatumC_PropertyChanged;
      }
      else
      {
        i_Segment.PropertyChanged -= FeatCtrlFrameSegmentPropertyChanged;
        i_Segment.Zone.PropertyChanged -= Zone_PropertyChanged;
        i_Segment.DatumA.PropertyChanged -= DatumA_PropertyChanged;
        i_Segment.DatumB.PropertyChanged -= DatumB_PropertyChanged;
        i_Segment.DatumC.PropertyChanged -= DatumC_PropertyChanged;
      }
    }

    /// <summary>
    /// The number passed here (0, 1 or 2) is the slot index used in every datum event and in
    /// DatumChanged.
    /// </summary>
    private void DatumA_PropertyChanged(object i_Sender, PropertyChangedEventArgs i_Args) => DatumPropertyChanged(i_Args.PropertyName, _FeatCtrlFrameSegment.DatumA, 0);
    private void DatumB_PropertyChanged(object i_Sender, PropertyChangedEventArgs i_Args) => DatumPropertyChanged(i_Args.PropertyName, _FeatCtrlFrameSegment.DatumB, 1);
    private void DatumC_PropertyChanged(object i_Sender, PropertyChangedEventArgs i_Args) => DatumPropertyChanged(i_Args.PropertyName, _FeatCtrlFrameSegment.DatumC, 2);

    /// <summary>
    /// Maps each zone property name to its service event, passing the new value (enums as their
    /// integer value), ToleranceIndex and 0; property names not listed are ignored.
    /// </summary>
    private void Zone_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
    {
      switch (e.PropertyName)
      {
        case "BoundarySymbol":
          ExactMeasureGdtViewService.Instance.OnToleranceBoundaryChanged?.RaiseEvent((int)_FeatCtrlFrameSegment.Zone.BoundarySymbol, ToleranceIndex, 0);
          break;
        case "ZoneValue":
          ExactMeasureGdtViewService.Instance.OnToleranceValueChanged?.RaiseEvent(_FeatCtrlFrameSegment.Zone.ZoneValue, ToleranceIndex, 0);
          break;
        case "ZoneSymbol":
          // A null ZoneSymbol is not reported, because the event needs its ZoneSymbolType.
          if (_FeatCtrlFrameSegment.Zone.ZoneSymbol != null)
          {
            ExactMeasureGdtViewService.Instance.OnToleranceZoneChanged?.RaiseEvent((int)_FeatCtrlFrameSegment.Zone.ZoneSymbol.ZoneSymbolType, ToleranceIndex);
          }
          break;
        case "ProjectionSymbol":
          ExactMeasureGdtViewService.Instance.OnProjectionSymbolChanged.RaiseEvent((int)_FeatCtrlFrameSegment.Zone.ProjectionSymbol, ToleranceIndex, 0);
          break;
        case "ProjectionValue":
          ExactMeasureGdtViewService.Instance.OnProjectionLengthChanged?.RaiseEvent(_FeatCtrlFrameSegment.Zone.ProjectionValue, ToleranceIndex, 0);
          break;
        case "UnequalZoneSymbol":
          ExactMeasureGdtViewService.Instance.OnUnequalZoneSymbolChanged.RaiseEvent((int)_FeatCtrlFrameSegment.Zone.UnequalZoneSymbol, ToleranceIndex, 0);
          break;
        case "UnequalZoneValue":
          ExactMeasureGdtViewService.Instance.OnUnequalZoneValueChanged?.RaiseEvent(_FeatCtrlFrameSegment.Zone.UnequalZoneValue, ToleranceIndex, 0);
          break;
        default:
          break;
      }
    }

    /// <summary>
    /// Restores to the previous datum. 
    /// </summary>
    /// <param name="i_DatumIndex"></param>
    private void RestoreToPreviousDatum(int i_DatumIndex)
    {
      // Queued on the dispatcher so the event fires after the current property-change handler has
      // returned, not in the middle of it.
      System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(new Action(() =>
      {
        // Sends the marker "[+]" for this slot in place of a datum name.
        ExactMeasureGdtViewService.Instance.OnDatumChanged?.RaiseEvent("[+]", ToleranceIndex, 0, i_DatumIndex);
      }));
    }

    /// <summary>
    /// This method performs operations that occur when a datum data item changes.
    /// </summary>
    /// <param name="i_PropertyName"></param>
    /// <param name="i_Datum"></param>
    /// <param name="i_DatumIndex"></param>
    private void DatumPropertyChanged(string i_PropertyName, FeatCtrlFrameDatum i_Datum, int i_DatumIndex)
    {
      // Dispatches on the property name raised by one datum of the segment; names not listed are
      // ignored.
      switch (i_PropertyName)
      {
        # region Datum
        case "Datum":
          {
            // A null datum is ignored entirely: no event is raised, no repopulation runs and
            // DatumChanged is not called.
            if (i_Datum.Datum == null)
            {
              break;
            }

            // Choosing NewDatum does not keep it: the slot is asked to revert, and the definition
            // window callback OnDatDef runs instead.
            if (i_Datum.Datum == DatumViewItem.NewDatum)
            {
              RestoreToPreviousDatum(i_DatumIndex);
              OnDatDef();
            }
            else
            {
              // The compound item keeps the text the user typed, so DatumText is overwritten only
              // for ordinary letters.
              if (i_Datum.Datum != null && i_Datum.Datum != DatumViewItem.CompoundDatum)
              {
                i_Datum.DatumText = i_Datum.Datum.Name;
              }

              // Clearing a slot is reported as "[x]"; any other choice sends the text shown in the
              // slot.
              ExactMeasureGdtViewService.Instance.OnDatumChanged?.RaiseEvent(i_Datum.Datum == DatumViewItem.NoneDatum ? "[x]" : i_Datum.DatumText, ToleranceIndex, 0, i_DatumIndex);

              // Only slots A and B trigger repopulation, because they restrict the candidates of
              // later slots; a change in C needs no cascade.
              if (i_DatumIndex == 0)
              {
                RePopulateDatumCandaditesWhenDatumAChanged();
              }
              else if (i_DatumIndex == 1)
              {
                RePopulateDatumCandaditesWhenDatumBChanged();
              }

              DatumChanged(i_DatumIndex);
            }
          }
          break;
        #endregion

        #region DatumText
        case "DatumText":
          {
            // Text edits are ignored while the slot holds NewDatum or NoneDatum.
            if (i_Datum.Datum == DatumViewItem.NewDatum ||
                i_Datum.Datum == DatumViewItem.NoneDatum)
            {
              return;
            }

            // Blank text clears the slot by assigning NoneDatum instead of reverting.
            if (string.IsNullOrWhiteSpace(i_Datum.DatumText))
            {
              i_Datum.Datum = DatumViewItem.NoneDatum;
              return;
            }

            // A single character must equal the name of a candidate currently marked IsMatched, or
            // the slot reverts. Example: with DatumsAsPerToleranceType {A, B}, typing C in slot A
            // reverts even if C is in AllDatums.
            if (i_Datum.DatumText.Length == 1)
            {
              var candidate = i_Datum.Candidates.FirstOrDefault((i_Item) => i_Item.IsMatched && i_Item.Name.Equals(i_Datum.DatumText));

              if (candidate == null)
              {
                RestoreToPreviousDatum(i_DatumIndex);
                return;
              }

              i_Datum.Datum = candidate;
              return;
            }

            // Multi-character text without a hyphen is rejected and the slot reverts.
            if (!i_Datum.DatumText.Contains("-"))
            {
              // Handling of text input.
              RestoreToPreviousDatum(i_DatumIndex);
              return;
            }

            // Text such as "A-B" is split, and it is rejected only when neither side names a
            // candidate; these matches ignore IsMatched. Text with more than one hyphen splits
            // into more than two parts, skips this check and is accepted as compound.
            string[] txts = i_Datum.DatumText.Split('-');
            if (txts.Length == 2)
            {
              string datName1 = txts[0].Trim();
              var candidate1 = i_Datum.Candidates.FirstOrDefault((i_Item) => i_Item.Name.Equals(datName1));

              string datName2 = txts[1].Trim();
              var candidate2 = i_Datum.Candidates.FirstOrDefault((i_Item) => i_Item.Name.Equals(datName2));

              if (candidate1 == null && candidate2 == null)
              {
                RestoreToPreviousDatum(i_DatumIndex);
                return;
              }
            }

            // Every compound entry shares the single CompoundDatum item, whose Name is overwritten
            // with the latest text.
            i_Datum.Datum = DatumViewItem.CompoundDatum;
            DatumViewItem.CompoundDatum.Name = i_Datum.DatumText;
            // Raising Datum explicitly runs the Datum case, which reports the compound text and
            // repopulates candidates, even when the slot already held CompoundDatum.
            i_Datum.RaisePropertyChanged("Datum");
            break;
          }
        #endregion

        #region BoundarySymbol
        case "BoundarySymbol":
          ExactMeasureGdtViewService.Instance.OnDatumBoundaryChanged?.RaiseEvent((int)i_Datum.BoundarySymbol, ToleranceIndex, 0, i_DatumIndex);
          break;
        #endregion

        #region BoundarySize 
        case "BoundarySize":
          ExactMeasureGdtViewService.Instance.OnDatumBoundarySizeChanged?.RaiseEvent(i_Datum.BoundarySize, ToleranceIndex, 0, i_DatumIndex);
          break;
        #endregion

        #region CustomizedDrf
        case "CustomizedDrf":
          // The customized reference frame value is sent wrapped in square brackets.
          ExactMeasureGdtViewService.Instance.OnDatumCustomizedDrfChanged?.RaiseEvent("[" + i_Datum.CustomizedDrf + "]", ToleranceIndex, 0, i_DatumIndex);
          break;
        #endregion
      }
    }

    /// <summary>
    /// This method performs operations that occur when there is a change in the dataitems of FrameCtrlFrameSegment.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void FeatCtrlFrameSegmentPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      // Only ToleranceSymbol changes are forwarded, and only when a symbol is set.
      if (e.PropertyName == "ToleranceSymbol" &&
          _FeatCtrlFrameSegment.ToleranceSymbol != null)
      {
        ToleranceSymbolChanged(_FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType);
      }
    }

    /// <summary>
    /// This method sets the datums for datum A, B, and C.
    /// </summary>
    /// <param name="i_DatA">The item contains datum A.</param>
    /// <param name="i_DatB">The item contains datum B.</param>
    /// <param name="i_DatC">The item contains datum C.</param>
    public void SetDatums(DatumViewItem i_DatA, DatumViewItem i_DatB, DatumViewItem i_DatC)
    {
      // Sets A, B and C in that order; any change notifications these assignments raise reach
      // DatumPropertyChanged through the handlers on the current segment.
      _FeatCtrlFrameSegment.DatumA.Datum = i_DatA;
      _FeatCtrlFrameSegment.DatumB.Datum = i_DatB;
      _FeatCtrlFrameSegment.DatumC.Datum = i_DatC;
    }
    /// <summary>
    /// The index of the tolerance.
    /// </summary>
    public int ToleranceIndex { get; set; }

    /// <summary>
    ///  The feature control frame model, which can be modified by the user.
    /// </summary>
    public FeatCtrlFrameSegment FeatCtrlFrameSegment
    {
      get => _FeatCtrlFrameSegment;
      set
      {
        // Handlers move with the segment: the old one is detached before the new one is attached,
        // so only the current segment reports changes here. Assigning the same instance does
        // nothing.
        if (_FeatCtrlFrameSegment != value)
        {
          SubscribeSegment(_FeatCtrlFrameSegment, false);
          _FeatCtrlFrameSegment = value;
          SubscribeSegment(_FeatCtrlFrameSegment, true);

          RaisePropertyChanged(() => FeatCtrlFrameSegment);
        }
      }
    }

    #region Datum
    /// <summary>
    /// This method updates the datum candidates that should be shown based on the datum a selection.
    /// </summary>
    private void RePopulateDatumCandaditesWhenDatumAChanged()
    {
      FeatCtrlFrameDatum newDatumB = _FeatCtrlFrameSegment.DatumB;
      FeatCtrlFrameDatum newDatumC = _FeatCtrlFrameSegment.DatumC;

      // Clearing A also clears B and C and removes the boundary from all three, matching the
      // A-then-B-then-C order in which GetDatumState fills slots.
      if (_FeatCtrlFrameSegment.DatumA.Datum == DatumViewItem.NoneDatum)
      {
        _FeatCtrlFrameSegment.DatumA.HasBoundary = false;
        newDatumB.Datum = DatumViewItem.NoneDatum;
        _FeatCtrlFrameSegment.DatumB.HasBoundary = false;
        newDatumC.Datum = DatumViewItem.NoneDatum;
        _FeatCtrlFrameSegment.DatumC.HasBoundary = false;
      }

      // When datum B and A are currently the same datum.
      if (_FeatCtrlFrameSegment.DatumB.Name == _FeatCtrlFrameSegment.DatumA.Name)
      {
        newDatumB.Datum = DatumViewItem.NoneDatum;
        _FeatCtrlFrameSegment.DatumB.HasBoundary = false;
      }

      // When datum C and A are currently the same datum.
      if (_FeatCtrlFrameSegment.DatumC.Name == _FeatCtrlFrameSegment.DatumA.Name)
      {
        newDatumC.Datum = DatumViewItem.NoneDatum;
        _FeatCtrlFrameSegment.DatumC.HasBoundary = false;
      }

      // The final SetDatums and candidate refresh are handed to the service's RaiseEvent, using
      // A's current value and the possibly cleared B and C.
      ExactMeasureGdtViewService.Instance.RaiseEvent(() =>
      {
        SetDatums(_FeatCtrlFrameSegment.DatumA.Datum, newDatumB.Datum, newDatumC.Datum);
        PopulateDatumCandidates();
      });
    }

    /// <summary>
    /// This method updates the datum candidates that should be shown based on the datum b selection.
    /// </summary>
    private void RePopulateDatumCandaditesWhenDatumBChanged()
    {
      FeatCtrlFrameDatum newDatumC = _FeatCtrlFrameSegment.DatumC;

      // B is compared to NoneDatum by name here, while the A handler compares A to NoneDatum by
      // reference.
      if (_FeatCtrlFrameSegment.DatumB.Name == DatumViewItem.NoneDatum.Name)
      {
        _FeatCtrlFrameSegment.DatumB.HasBoundary = false;
        newDatumC.Datum = DatumViewItem.NoneDatum;
        _FeatCtrlFrameSegment.DatumC.HasBoundary = false;
      }

      // When datum C and B are currently the same datum.
      if (_FeatCtrlFrameSegment.DatumC.Name == _FeatCtrlFrameSegment.DatumB.Name)
      {
        newDatumC.Datum = DatumViewItem.NoneDatum;
        _FeatCtrlFrameSegment.DatumC.HasBoundary = false;
      }

      ExactMeasureGdtViewService.Instance.RaiseEvent(() =>
      {
        SetDatums(_FeatCtrlFrameSegment.DatumA.Datum, _FeatCtrlFrameSegment.DatumB.Datum, newDatumC.Datum);
        PopulateDatumCandidates();
      });
    }

    /// <summary>
    /// This method displays the available datums in dropdown box.
    /// </summary>
    public void PopulateDatumCandidates()
    {
      // Adds a letter to a candidate list only when no item of that name exists, inserting it just
      // before CompoundDatum; a list without CompoundDatum gets nothing added.
      Action<ObservableCollection<DatumViewItem>, DatumViewItem> addItemIfNotConatain = (i_List, i_NewItem) =>
      {
        DatumViewItem fistItem = i_List.FirstOrDefault((i_Item) => i_Item.Name == i_NewItem.Name);
        
        if (fistItem == null)
        {
          int compoundDatumIndex = i_List.IndexOf(DatumViewItem.CompoundDatum);
          
          if (compoundDatumIndex != -1)
          {
            i_List.Insert(compoundDatumIndex, i_NewItem);
          }
        }
      };
      
      // The lambda is invoked at once on this entity: it first merges AllDatums into the three
      // lists, then recomputes IsMatched for every item.
      new Action<XactMeasureEntity>((i_Entity2) =>
      {
        i_Entity2.AllDatums.ForEach((i_D) =>
        {
          addItemIfNotConatain(i_Entity2._FeatCtrlFrameSegment.DatumA.Candidates, new DatumViewItem { Name = i_D, IsMatched = true });
          addItemIfNotConatain(i_Entity2._FeatCtrlFrameSegment.DatumB.Candidates, new DatumViewItem { Name = i_D, IsMatched = true });
          addItemIfNotConatain(i_Entity2._FeatCtrlFrameSegment.DatumC.Candidates, new DatumViewItem { Name = i_D, IsMatched = true });
        });

        foreach (DatumViewItem item in i_Entity2._FeatCtrlFrameSegment.DatumA.Candidates)
        {
          // Slot A: NoneDatum always matches; an empty DatumsAsPerToleranceType matches every
          // letter, otherwise only the letters it contains match.
          item.IsMatched = item == DatumViewItem.NoneDatum ||
                           i_Entity2.DatumsAsPerToleranceType.Count == 0 ||
                           i_Entity2.DatumsAsPerToleranceType.Contains(item.Name);
        }

        foreach (DatumViewItem item in i_Entity2._FeatCtrlFrameSegment.DatumB.Candidates)
        {
          // Slot B: items for which IsAddOrRemove returns true always match. Other letters must
          // pass the tolerance-type filter and differ from A's name, unless A is null or is itself
          // an add/remove item. Example: A is "A" and the filter is empty, so candidate "A" is
          // unmatched in B and "B" is matched.
          item.IsMatched = item.IsAddOrRemove() || ((i_Entity2.DatumsAsPerToleranceType.Count == 0 ||
                           i_Entity2.DatumsAsPerToleranceType.Contains(item.Name)) &&
                           (i_Entity2._FeatCtrlFrameSegment.DatumA.Datum == null ||
                           i_Entity2._FeatCtrlFrameSegment.DatumA.Datum.IsAddOrRemove() ||
                          item.Name != i_Entity2._FeatCtrlFrameSegment.DatumA.Datum.Name));
        }

        foreach (DatumViewItem item in i_Entity2._FeatCtrlFrameSegment.DatumC.Candidates)
        {
          // Slot C: same rule as B, and the letter must also differ from B's datum. Because &&
          // binds tighter than ||, IsAddOrRemove items always match.
          item.IsMatched = item.IsAddOrRemove()
                              || ((i_Entity2.DatumsAsPerToleranceType.Count == 0 ||
                                   i_Entity2.DatumsAsPerToleranceType.Contains(item.Name)) &&
                                   (i_Entity2._FeatCtrlFrameSegment.DatumA.Datum == null ||
                                    i_Entity2._FeatCtrlFrameSegment.DatumA.Datum.IsAddOrRemove() ||
                                    item.Name != i_Entity2._FeatCtrlFrameSegment.DatumA.Datum.Name)) &&
                                   (i_Entity2._FeatCtrlFrameSegment.DatumB.Datum == null ||
                                    i_Entity2._FeatCtrlFrameSegment.DatumB.Datum.IsAddOrRemove() ||
                                    item.Name != i_Entity2._FeatCtrlFrameSegment.DatumB.Datum.Name);
        }
      })(this);
    }
    # endregion
  }
}
