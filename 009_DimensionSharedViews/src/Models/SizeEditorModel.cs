/*
 * Holds the state for editing a size dimension: the nominal value, plus and minus tolerances, a
 * tolerance code, a size symbol, a feature count, a zone symbol, and validator delegates for the
 * upper and lower tolerance. Numeric inputs are kept as strings and are not parsed here. The
 * constructor presets FeatureCount to "0", turns on plus/minus tolerancing and fills ToleranceCode
 * with "H7" while leaving HasToleranceCode false. The code value is therefore ready but switched
 * off.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;
using System.Collections.Generic;

namespace DimensionSharedViews.Models
{
    public class SizeEditorModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// SizeSymbols is a plain auto-property list of D and R, not stored through Get/Set, and
        /// SizeSymbol is never set from it.
        /// </summary>
        public List<SizeSymbolType> SizeSymbols { get; set; } = new List<SizeSymbolType> { SizeSymbolType.D, SizeSymbolType.R };

        public SizeEditorModel()
        {
            FeatureCount = "0";
            HasMinusPlusTol = true;
            // The tolerance code is filled in even though HasToleranceCode starts false.
            ToleranceCode = "H7";
        }

        public string Nominal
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

        public bool HasMinusPlusTol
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

        public string PlusTol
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

        public string MinusTol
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

        public bool HasToleranceCode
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

        public string ToleranceCode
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

        public SizeSymbolType SizeSymbol
        {
            get
            {
                return Get<SizeSymbolType>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasSymbol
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

        public bool HasNominal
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

        public string FeatureCount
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

        public SizeZoneSymbol SizeZoneSymbol
        {
            get
            {
                return Get<SizeZoneSymbol>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Both validators stay unset until the owner assigns them, and this class never calls
        /// them.
        /// </summary>
        public Func<string, bool> UpperToleranceValidate
        {
            get
            {
                return Get<Func<string, bool>>();
            }
            set
            {
                Set(value);
            }
        }

        public Func<string, bool> LowerToleranceValidate
        {
            get
            {
                return Get<Func<string, bool>>();
            }
            set
            {
                Set(value);
            }
        }
    }
}
