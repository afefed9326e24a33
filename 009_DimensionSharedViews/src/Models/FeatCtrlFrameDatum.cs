/*
 * Holds one datum cell of a feature control frame: the chosen DatumViewItem, its candidate list,
 * boundary and translation options, and a list of customizable degrees of freedom. Options that
 * depend on the standard ask the GetStandardType delegate each time, and that delegate defaults to
 * ASME. The stored HasBoundarySize and the translation flags are recomputed only by their setters
 * or by UpdateAsPerStandard, so the owner calls UpdateAsPerStandard after changing the standard or
 * DatumIndex. SetCustomizeDofs subscribes to each DOF so that ticking one rebuilds the
 * comma-joined CustomizedDrf text.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using PcDmisShared.ViewModels;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Windows;

namespace DimensionSharedViews.Models
{
    public class FeatCtrlFrameDatum : NotifyPropertyViewModel
    {
        public int DatumIndex { get; set; }
        /// <summary>
        /// This delegate is read on every call, so replacing it changes what the translation
        /// getters return at once, while the stored flags wait for UpdateAsPerStandard.
        /// </summary>
        public Func<GeoTolStandardType> GetStandardType = () => GeoTolStandardType.ASME;

        public FeatCtrlFrameDatum()
        {
            // The candidates start with the three shared sentinels, and Datum starts as NoneDatum,
            // so Name has a datum to read right after construction.
            Candidates = new ObservableCollection<DatumViewItem>
            {
                DatumViewItem.CompoundDatum,
                DatumViewItem.NoneDatum,
                DatumViewItem.NewDatum,
            };
            DatumText = "";
            Datum = DatumViewItem.NoneDatum;
            CustomizedDofs = new List<DOF>();
            Margin = new Thickness(-2, 0, 0, -1);
            BorderThickness = new Thickness(0, 0, 0, 0);
        }

        public Thickness Margin
        {
            get
            {
                return Get<Thickness>();
            }
            set
            {
                Set(value);
            }
        }

        public Thickness BorderThickness
        {
            get
            {
                return Get<Thickness>();
            }
            set
            {
                Set(value);
            }
        }

        public DatumViewItem Datum
        {
            get
            {
                return Get<DatumViewItem>();
            }
            set
            {
                Set(value);
            }
        }

        public string Name
        {
            get
            {
                // Reads through Datum, so this throws if Datum has been set to null.
                return Datum.Name;
            }
        }

        public ObservableCollection<DatumViewItem> Candidates
        {
            get
            {
                return Get<ObservableCollection<DatumViewItem>>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasBoundary
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                if (Set(value))
                {
                    // Here only HasBoundary and the symbol decide, for example true with MMB gives
                    // true and true with RFS gives false; the ASME check is applied by
                    // UpdateHasBoundarySize.
                    HasBoundarySize = value && (BoundarySymbol == BoundarySymbolType.MMB ||
                                                BoundarySymbol == BoundarySymbolType.LMB);
                }
            }
        }

        public BoundarySymbolType BoundarySymbol
        {
            get
            {
                return Get<BoundarySymbolType>();
            }
            set
            {
                if (Set(value))
                {
                    UpdateHasBoundarySize();
                }
            }
        }

        public void UpdateAsPerStandard()
        {
            // The datum at index 0 never gets either translation flag. Setting a flag to false
            // under its own standard also clears TranslationSymbol through that flag's setter.
            HasASMETranslation = DatumIndex > 0 && GetStandardType() == GeoTolStandardType.ASME;
            HasISOTranslation = DatumIndex > 0 && GetStandardType() == GeoTolStandardType.ISO;
            UpdateHasBoundarySize();
        }

        private void UpdateHasBoundarySize()
        {
            // Under ISO this is always false, whatever the boundary settings; under ASME it needs
            // HasBoundary set and a symbol of MMB or LMB.
            HasBoundarySize = GetStandardType() == GeoTolStandardType.ASME && HasBoundary && 
                              (BoundarySymbol == BoundarySymbolType.MMB || BoundarySymbol == BoundarySymbolType.LMB);
        }

        public bool HasBoundarySize
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasASMETranslation
        {
            get
            {
                // While the standard is not ASME this reads false, but the stored value is kept
                // and comes back if the standard returns to ASME.
                if (GetStandardType() != GeoTolStandardType.ASME)
                {
                    return false;
                }
                return Get<bool>();
            }
            set
            {
                // Turning the ASME option off clears the symbol to None, as turning ISO off
                // below does too.
                if (Set(value) && value == false && GetStandardType() == GeoTolStandardType.ASME)
                {
                    TranslationSymbol = TranslationSymbolType.None;
                }
            }
        }

        public bool HasISOTranslation
        {
            get
            {
                // This mirrors HasASMETranslation for ISO, so at most one of the two getters can
                // read true at a time.
                if (GetStandardType() != GeoTolStandardType.ISO)
                {
                    return false;
                }
                return Get<bool>();
            }
            set
            {
                if (Set(value) && value == false && GetStandardType() == GeoTolStandardType.ISO)
                {
                    TranslationSymbol = TranslationSymbolType.None;
                }
            }
        }

        public TranslationSymbolType TranslationSymbol
        {
            get
            {
                return Get<TranslationSymbolType>();
            }
            set
            {
                Set(value);
            }
        }

        public string BoundarySize
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsCustomizedDrf
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public List<DOF> CustomizedDofs
        {
            get
            {
                return Get<List<DOF>>();
            }
            set
            {
                Set(value);
            }
        }

        public string CustomizedDrf
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        public string DatumText
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        public void SetCustomizeDofs(List<DOF> i_Dofs)
        {
            // Replaces the whole list, and each DOF gets GetCustomDrf as its source for the joined
            // text.
            CustomizedDofs = i_Dofs;
            foreach (var v_Dof in CustomizedDofs)
            {
                v_Dof.PropertyChanged += CustomizedDof_PropertyChanged;
                v_Dof.GetCustomizedDrfText = GetCustomDrf;
            }
            CustomizedDrf = GetCustomDrf();
        }

        private String GetCustomDrf()
        {
            var v_StrBuilder = new StringBuilder();
            // Joins the names of the checked DOFs and trims the trailing comma, for example
            // checked A and B gives "A,B," and then "A,B"; if none are checked the result is
            // empty.
            foreach (var v_Dof in CustomizedDofs.Where(i_Dof => i_Dof.IsChecked))
            {
                v_StrBuilder.Append(v_Dof.Name).Append(",");
            }

            if (v_StrBuilder.Length > 1)
            {
                v_StrBuilder.Remove(v_StrBuilder.Length - 1, 1);
            }
            return v_StrBuilder.ToString();
        }

        private void CustomizedDof_PropertyChanged(object i_Sender, System.ComponentModel.PropertyChangedEventArgs i_E)
        {
            // Only IsChecked changes rebuild the text, so changing a DOF's name leaves
            // CustomizedDrf as it was until the next check change or the next SetCustomizeDofs
            // call.
            if (i_E.PropertyName == "IsChecked")
            {
                CustomizedDrf = GetCustomDrf();
            }
        }
    }
}
