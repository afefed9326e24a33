/*
 * Holds the tolerance-zone cell of a feature control frame: the zone symbol, chosen from five
 * items built per instance, the zone value and its validator, and tangent, boundary, projection
 * and unequal-zone options. The standard comes from the GetStandardType delegate, which defaults
 * to ASME. It is copied into GeoTolStandardType only when UpdateGeoTolStandardType runs. The two
 * tip properties pick their text from UnequalZoneSymbol on every read, one table for ASME and one
 * for ISO.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using PcDmisShared.Properties;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;

namespace DimensionSharedViews.Models
{
    public class FeatCtrlFrameToleranceZone : NotifyPropertyViewModel
    {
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

        public Func<GeoTolStandardType> GetStandardType = () => GeoTolStandardType.ASME;

        public FeatCtrlFrameToleranceZone()
        {
            // The zone cell has a border of 2 on every side.
            Margin = new Thickness(0);
            BorderThickness = new Thickness(2);

            // Each instance builds its own five zone-symbol items, all unmatched, so marking one
            // here does not affect other frames. ZoneSymbol itself is left unset.
            ZoneSymbols = new ObservableCollection<ZoneSymbolViewItem>(
                new List<ZoneSymbolViewItem>
                {
                    new ZoneSymbolViewItem
                    {
                        IsMatched = false,
                        ZoneSymbolType = ZoneSymbolType.None
                    },
                    new ZoneSymbolViewItem
                    {
                        IsMatched = false,
                        ZoneSymbolType = ZoneSymbolType.Diameter
                    },
                    new ZoneSymbolViewItem
                    {
                        IsMatched = false,
                        ZoneSymbolType = ZoneSymbolType.Spherical
                    },
                    new ZoneSymbolViewItem
                    {
                        IsMatched = false,
                        ZoneSymbolType = ZoneSymbolType.RadialArc
                    },
                    new ZoneSymbolViewItem
                    {
                        IsMatched = false,
                        ZoneSymbolType = ZoneSymbolType.PerpendicularToRadial
                    }
                });

            // The boundary list is filled in this order for the combo box, but BoundarySymbol is
            // not set from it.
            BoundarySymbols = new ObservableCollection<BoundarySymbolType>
            {
                BoundarySymbolType.LMB,
                BoundarySymbolType.MMB,
                BoundarySymbolType.RFS,
                BoundarySymbolType.NONE
            };
        }

        public ObservableCollection<ZoneSymbolViewItem> ZoneSymbols
        {
            get
            {
                return Get<ObservableCollection<ZoneSymbolViewItem>>();
            }
            set
            {
                Set(value);
            }
        }

        public ZoneSymbolViewItem ZoneSymbol
        {
            get
            {
                return Get<ZoneSymbolViewItem>();
            }
            set
            {
                Set(value);
            }
        }

        public string ZoneValue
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

        /// <summary>
        ///  validate feature control frame zone value
        ///  false means invalidated, true is normal
        /// </summary>
        public Func<String, bool> ZoneValueValidate
        {
            // No validator is assigned here, so this stays unset until the owner provides one.
            get
            {
                return Get<Func<String, bool>>();
            }

            set
            {
                Set(value);
            }
        }

        public TangentSymbolType TangentSymbol
        {
            get
            {
                return Get<TangentSymbolType>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasTangent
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

        /// <summary>
        /// Boundary combo box source
        /// </summary>
        public ObservableCollection<BoundarySymbolType> BoundarySymbols
        {
            get
            {
                return Get<ObservableCollection<BoundarySymbolType>>();
            }
            set
            {
                Set(value);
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
                Set(value);
            }
        }

        public bool HasZoneShape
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

        public bool HasUnequalZone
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

        public ProjectionSymbolType ProjectionSymbol
        {
            get
            {
                return Get<ProjectionSymbolType>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Asme unequal zone source
        /// </summary>
        public ObservableCollection<UnequalZoneSymbolType> ASMEUnequalZoneSymbols
        {
            // Unlike BoundarySymbols, neither unequal-zone source list is filled by the
            // constructor, so the owner must supply them.
            get
            {
                return Get<ObservableCollection<UnequalZoneSymbolType>>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Iso unequal zone source
        /// </summary>
        public ObservableCollection<UnequalZoneSymbolType> ISOUnequalZoneSymbols
        {
            get
            {
                return Get<ObservableCollection<UnequalZoneSymbolType>>();
            }
            set
            {
                Set(value);
            }
        }

        public UnequalZoneSymbolType UnequalZoneSymbol
        {
            get
            {
                return Get<UnequalZoneSymbolType>();
            }
            set
            {
                Set(value);
            }
        }

        public string ASMEToleranceZoneTip
        {
            get
            {
                // UnequalZone and Dynamic each map to their own tip resource; None and any other
                // value fall back to the None text.
                switch (UnequalZoneSymbol)
                {
                    case UnequalZoneSymbolType.UnequalZone:
                        return Resources.FcfEditorTipUnequalToleranceZone;
                    case UnequalZoneSymbolType.Dynamic:
                        return Resources.DynamicProfileModifierTip;
                    case UnequalZoneSymbolType.None:
                        return Resources.None;
                    default:
                        return Resources.None;
                }
            }
        }

        public string ISOToleranceZoneTip
        {
            get
            {
                // Reads the same UnequalZoneSymbol as the ASME tip but maps it to ISO wording:
                // UnequalZone gives the unspecified offset tip and Dynamic the specified offset
                // tip.
                switch (UnequalZoneSymbol)
                {
                    case UnequalZoneSymbolType.UnequalZone:
                        return Resources.UnspecifiedToleranceZoneOffsetTip;
                    case UnequalZoneSymbolType.Dynamic:
                        return Resources.SpecifiedToleranceZoneOffsetTip;
                    case UnequalZoneSymbolType.None:
                        return Resources.None;
                    default:
                        return Resources.None;
                }
            }
        }

        public string UnequalZoneValue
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

        public bool HasProjection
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

        public string ProjectionValue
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

        public GeoTolStandardType GeoTolStandardType
        {
            get
            {
                return Get<GeoTolStandardType>();
            }
            set
            {
                Set(value);
            }
        }

        public void UpdateGeoTolStandardType()
        {
            // Copies the delegate's current answer, so later changes to the standard stay unseen
            // until this is called again.
            GeoTolStandardType = GetStandardType();
        }
    }
}
