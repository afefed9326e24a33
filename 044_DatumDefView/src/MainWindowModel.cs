/*
 * Wires a new datum-definition view model to the shared service. The view model is built with the
 * edit-mode flag and with four validation delegates copied from DatumDefViewService.Instance.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System.Diagnostics.CodeAnalysis;

namespace DatumDefView
{
    public class MainWindowModel : NotifyPropertyViewModel
    {
        public DatumDefinitionViewModel DatumDefinitionViewModel { get => Get<DatumDefinitionViewModel>(); set => Set(value); }

        public MainWindowModel(bool isInEditMode)
        {
            this.DatumDefinitionViewModel = new DatumDefinitionViewModel() { InEditMode = isInEditMode, IsSameSize = DatumDefViewService.Instance.IsSameSize, IsFeatureAllowedForPatternDatum = DatumDefViewService.Instance.IsFeatureAllowedForPatternDatum, IsValidCandidatesForCommonDatum = DatumDefViewService.Instance.IsValidCandidatesForCommonDatum ,IsUniqueDatumId= DatumDefViewService.Instance.IsUniqueDatumId };
            // Sends a created datum's name and its feature unique IDs to the service's
            // OnDatumDefinitionCreated. The delegate is read from the service when the datum is
            // created, so a later reassignment still takes effect.
            this.DatumDefinitionViewModel.DatumDefinitionCreated = (DatumViewItem inDatum) =>
            {
                DatumDefViewService.Instance.OnDatumDefinitionCreated?.RaiseEvent(inDatum.Name, inDatum.GetFeatureUniqueIDs());
            };
        }
    }
}
