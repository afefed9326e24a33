using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Collections.ObjectModel;
using CommonResources.Properties;


namespace CruiserToPcDMis.Core
{
    /// <summary>
    /// Holds the language table in static fields, so every new instance rebuilds the list and
    /// replaces the collections seen through the static accessors.
    /// </summary>
    public class LanguageUtility
    {
        #region Constructors
        private static List<LanguageInfo> _AllLanguages;//all possible languages 
        
        private static ObservableCollection<LanguageInfo> _supportedLanguages; //all the languages supported for display
        private static ReadOnlyObservableCollection<LanguageInfo> _roSupportedLanguages;
        
        /// <summary>
        /// Each construction resets every IsActive flag to false, because the LanguageInfo objects
        /// are created anew.
        /// </summary>
        public LanguageUtility()
        {
            //define the languages the application should support. It is a manual operation but allows us to support
            //all the languages for which we own translations.
            _AllLanguages = new List<LanguageInfo>
            {
                new LanguageInfo("cs", LanguageTypeEnum.LANG_CZE, "Čeština"),
                new LanguageInfo("de", LanguageTypeEnum.LANG_GRM, "Deutsch"),
                new LanguageInfo("en", LanguageTypeEnum.LANG_ENG, "English"),
                new LanguageInfo("es", LanguageTypeEnum.LANG_SPN, "Español"),
                new LanguageInfo("fr", LanguageTypeEnum.LANG_FRN, "Français"),
                new LanguageInfo("it", LanguageTypeEnum.LANG_ITA, "Italiano"),
                new LanguageInfo("hu", LanguageTypeEnum.LANG_HNG, "Magyar"),
                new LanguageInfo("nl", LanguageTypeEnum.LANG_NLD, "Nederlands"),
                new LanguageInfo("pl", LanguageTypeEnum.LANG_POL, "Polski"),
                new LanguageInfo("pt", LanguageTypeEnum.LANG_PRT, "Português"),
                new LanguageInfo("ru", LanguageTypeEnum.LANG_RUS, "Pусский"),
                new LanguageInfo("sv", LanguageTypeEnum.LANG_SWE, "Svensk"),
                new LanguageInfo("tr", LanguageTypeEnum.LANG_TRK, "Türk"),
                new LanguageInfo("ja", LanguageTypeEnum.LANG_JPN, "日本語"),
                new LanguageInfo("ko", LanguageTypeEnum.LANG_KOR, "한국의"),
                new LanguageInfo("zh-HANS", LanguageTypeEnum.LANG_CHN, "中文"),
                new LanguageInfo("zh-HANT", LanguageTypeEnum.LANG_TWN, "繁體中文")
            };

            // "copy constructor"
            _supportedLanguages = new ObservableCollection<LanguageInfo>(_AllLanguages);

            // define a default language for non translated string or if for example system is set to en-US it will not find it in the supported language
            // so it will default to english
            LanguageInfo defaultLanguage = new LanguageInfo("en", LanguageTypeEnum.LANG_ENG, "English"); 
            // Contains uses LanguageInfo.Equals, which compares ID only, so the "en" entry already
            // in the table matches and nothing is inserted.
            if (!_supportedLanguages.Contains(defaultLanguage))
                _supportedLanguages.Insert(0, defaultLanguage);

            // The read-only wrapper is created over the new collection, so a caller holding the
            // old SupportedLanguages keeps seeing the previous set.
            _roSupportedLanguages = new ReadOnlyObservableCollection<LanguageInfo>(_supportedLanguages);
        }
       #endregion //Constructors
        #region Instance Members - Public Accessors
         #region List of supported languages
       
 
        /// <summary>
        /// Gets the languages this app supports
        /// </summary>
        public static ReadOnlyObservableCollection<LanguageInfo> SupportedLanguages
        {
            // Stays null until the first LanguageUtility is constructed.
            get
            {
                return _roSupportedLanguages;
            }
        }

        /// <summary>
        /// Gets the languages this app supports, as a simple raw list carrying language id and full name.
        /// </summary>
        public List<LanguageInfo> RawSupportedLanguages
        {
            get
            {
                // Returns the mutable list itself, so changes by callers affect later lookups
                // until the next construction.
                return _AllLanguages;
            }
        }
        #endregion

        #region Get Language Info
        /// <summary>
        /// Expects the numeric value of LanguageTypeEnum as text, e.g. "3" for LANG_GRM.
        /// Non-numeric text throws FormatException, and null converts to 0, which is LANG_ENG.
        /// </summary>
        public bool Contain(string _ClientID)
        {
            // The cast does not check range, so a number with no enum member simply matches no
            // entry.
            LanguageTypeEnum clientID = (LanguageTypeEnum)Convert.ToInt32(_ClientID);
            return SupportedLanguages.Any(i_Sl => i_Sl.ClientID == clientID);
        }

        /// <summary>
        /// Get Language ID
        /// </summary>
        /// <param name="_ClientID"></param>
        /// <returns></returns>
        public string GetID(LanguageTypeEnum _ClientID)
        {
            foreach (LanguageInfo inf in SupportedLanguages)
            {
                if (inf.ClientID == _ClientID)
                    return inf.ID;
            }
            // Unknown values, including LANG_NONE and LANG_NUM_LANGS, fall back to English.
            return "en";
        }

        /// <summary>
        /// Makes the the language in SupportedLanguages given by its fullname as active for the GUI and sets the custom settings property 
        /// that will trigger an application language update. If the searched language is not found in SupportedLanguages, all the languages are 
        /// set as inactive
        /// </summary>
        /// <param name="_fullName">The Full name of the language to activate</param>
        public static void SetActiveLanguage(string _fullName)
        {
            // Compares full names exactly, case included, and clears every other entry, so at most
            // one language stays active when the names are unique.
            foreach (LanguageInfo inf in _supportedLanguages)
            {
                if (inf.FullName == _fullName)
                {
                    inf.IsActive = true;
                    // Sets the setting only on a match. With no match the previous ActiveLanguage
                    // is kept even though every entry is cleared.
                    ApplicationSettings.ActiveLanguage = inf.ClientID;
                }

                else
                {
                    inf.IsActive = false;
                }
            }
        }

        /// <summary>
        /// Sets a given language active for the GUI and sets the custom settings property that will trigger an application language update. 
        /// If the searched language is not found in SupportedLanguages, no language is set active.
        /// </summary>
        /// <param name="_id">The ID of the language to activate</param>
        public void SetActive(string _id)
        {
            // Unlike SetActiveLanguage, other entries are not cleared. It relies on a freshly
            // constructed instance where all entries start inactive.
            foreach (LanguageInfo inf in SupportedLanguages)
            {
                if (inf.ID == _id)
                {
                    ApplicationSettings.ActiveLanguage = inf.ClientID;
                    inf.IsActive = true;
                    break;
                }
            }
        }

        /// <summary>
        /// Same numeric-string rules as Contain; a non-numeric string throws before any fallback to
        /// "en".
        /// </summary>
        public string GetID(string _ClientID)
        {
            LanguageTypeEnum clientID = (LanguageTypeEnum)Convert.ToInt32(_ClientID);
            return GetID(clientID);
        }
       #endregion // Get Language Info

        #endregion // Instance Members - Public Accessors

        /// <summary>
        /// force the language change by switching the culture of the localized Properties.Resources
        /// </summary>
        /// <param name="languageClientID"></param>
        public static void ManageLanguage(string languageClientID)
        {
            // A new instance rebuilds the shared static collections, so earlier IsActive flags are
            // lost before the new one is set.
            LanguageUtility langUtil = new LanguageUtility();
            string id = langUtil.GetID(languageClientID);
            langUtil.SetActive(id);

            // Cached resource sets are released so strings are looked up again under the new
            // culture.
            Resources.ResourceManager.ReleaseAllResources();
            // The id comes from the table or is "en", so the CultureInfo name is one of the
            // seventeen listed, e.g. "zh-HANS".
            Resources.Culture = new System.Globalization.CultureInfo(id);
        }

        public static void ManageLanguage(LanguageTypeEnum languageClientID)
        {
            LanguageUtility langUtil = new LanguageUtility();
            string id = langUtil.GetID(languageClientID);
            langUtil.SetActive(id);

            CommonResources.Properties.Resources.ResourceManager.ReleaseAllResources();
            CommonResources.Properties.Resources.Culture = new CultureInfo(id);
        }
    }

    /// <summary>
    /// Equality uses ID only, but the hash combines ID and FullName, so two entries with the same
    /// ID and different names are equal yet can hash differently.
    /// </summary>
    public class LanguageInfo
    {
        #region Constructors
        /// <summary>
        /// Creates a new instance of LanguageInfo.
        /// </summary>
        /// <param name="_internalID" type="String">
        ///     <para>
        ///     internal ID.
        ///     </para>
        /// </param>
        /// <param name="_ClientID" type="LanguageTypeEnum">
        ///     <para>
        ///     client ID.
        ///     </para>
        /// </param>
        /// <param name="_fullName" type="String">
        ///     <para>
        ///     Full name.
        ///     </para>
        /// </param>

        public LanguageInfo(string _internalID, LanguageTypeEnum _ClientID, string _fullName)
        {
            // populate accessors
            ID = _internalID;
            ClientID = _ClientID;
            FullName = _fullName;

            IsActive = false; // by default no language is active
        }
        #endregion //Constructors

        #region Object Overrides
        public override bool Equals(object _other)
        {
            if (_other == null)
                return false;

            if (_other.GetType() != this.GetType())
                return false;

            // Throws NullReferenceException if this ID is null.
            return this.ID.Equals(((LanguageInfo)_other).ID);
        }


        public override int GetHashCode()
        {
            unchecked
            {
                // The multiplier 397 spreads the ID hash before the XOR. unchecked lets the
                // product wrap instead of throwing on overflow.
                return ((ID != null ? ID.GetHashCode() : 0) * 397) ^
                       (FullName != null ? FullName.GetHashCode() : 0);
            }
        }
        #endregion //Object Overrides

        #region Instance Members 

        #region Public Accessors

        /// <summary>
        ///     <para>
        ///     Gets or sets the client ID.
        ///     </para>
        /// </summary>
        /// <value>
        ///     <para>
        ///     internal ClientID.
        ///     </para>
        /// </value>
        public LanguageTypeEnum ClientID { get; set; }

        /// <summary>
        ///     <para>
        ///     Gets or sets the ID.
        ///     </para>
        /// </summary>
        /// <value>
        ///     <para>
        ///     internal ID.
        ///     </para>
        /// </value>
        public string ID { get; set; }

        /// <summary>
        ///     <para>
        ///     Gets or sets the language full name (in the current language).
        ///     </para>
        /// </summary>
        public string FullName { get; set; }

        /// <summary>
        ///     <para>
        ///     Sets or Gets if the language is active in the GUI.
        ///     </para>
        /// </summary>
        /// <value>
        ///     <para>
        ///     Boolean value that defines if the language is the active one in the GUI.
        ///     </para>
        /// </value>
        public bool IsActive { get; set; }
        #endregion //Public Accessors
        #endregion // Instance Members
    }
}
