#region Imports

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using CommonResources.Properties;

#endregion

namespace Core
{
	#region Class

	/// <summary>
	/// The language lists are static, so each new instance rebuilds them and replaces the
	/// collections seen by earlier instances.
	/// </summary>
	public class LanguageUtility
	{
		#region Private Fields

		private static List<LanguageEntity> _AllLanguages;
		private static ObservableCollection<LanguageEntity> _supportedLanguages;
		private static ReadOnlyObservableCollection<LanguageEntity> _roSupportedLanguages;

		#endregion

		#region Constructor

		/// <summary>
		///     Initializes a new instance of the <see cref="LanguageUtility" /> class.
		/// </summary>
		public LanguageUtility()
		{
			_AllLanguages = new List<LanguageEntity>
			{
				new LanguageEntity("en", LanguageTypeEnum.LANG_ENG, "English"),
				new LanguageEntity("cs", LanguageTypeEnum.LANG_CZE, "Čeština"),
				new LanguageEntity("de", LanguageTypeEnum.LANG_GRM, "Deutsch"),
				new LanguageEntity("es", LanguageTypeEnum.LANG_SPN, "Español"),
				new LanguageEntity("fr", LanguageTypeEnum.LANG_FRN, "Français"),
				new LanguageEntity("hu", LanguageTypeEnum.LANG_HNG, "Magyar"),
				new LanguageEntity("it", LanguageTypeEnum.LANG_ITA, "Italiano"),
				new LanguageEntity("ja", LanguageTypeEnum.LANG_JPN, "日本語"),
				new LanguageEntity("ko", LanguageTypeEnum.LANG_KOR, "한국의"),
				new LanguageEntity("nl", LanguageTypeEnum.LANG_NLD, "Nederlands"),
				new LanguageEntity("pl", LanguageTypeEnum.LANG_POL, "Polski"),
				new LanguageEntity("pt", LanguageTypeEnum.LANG_PRT, "Português"),
				new LanguageEntity("ru", LanguageTypeEnum.LANG_RUS, "Pусский"),
				new LanguageEntity("sv", LanguageTypeEnum.LANG_SWE, "Svensk"),
				new LanguageEntity("tr", LanguageTypeEnum.LANG_TRK, "Türk"),
				new LanguageEntity("zh-HANS", LanguageTypeEnum.LANG_CHN, "中文"),
				new LanguageEntity("zh-HANT", LanguageTypeEnum.LANG_TWN, "繁體中文"),
			};
			// Equality compares only ID, so the English entry built next matches the "en" entry
			// above and is not inserted.
			_supportedLanguages = new ObservableCollection<LanguageEntity>(_AllLanguages);
			var langTemp = new LanguageEntity("en", LanguageTypeEnum.LANG_ENG,
			                                  Resources.LanguageUtility__Allanguages_English_USA);
			// This insert only happens if "en" is removed from the list above; the entry then goes
			// first.
			if (!_supportedLanguages.Contains(langTemp))
			{
				_supportedLanguages.Insert(0, langTemp);
			}

			_roSupportedLanguages = new ReadOnlyObservableCollection<LanguageEntity>(_supportedLanguages);
		}

		#endregion

		#region Public Properties

		/// <summary>
		///     Gets the supported languages.
		/// </summary>
		/// <value>
		///     The supported languages.
		/// </value>
		public ReadOnlyObservableCollection<LanguageEntity> SupportedLanguages
		{
			get { return _roSupportedLanguages; }
		}

		public List<LanguageEntity> RawSupportedLanguages
		{
			get { return _AllLanguages; }
		}

		#endregion
		#region Public Methods

		/// <summary>
		///     Determines whether the specified language is contained in the supported languages.
		/// </summary>
		/// <param name="_PcDmisID">The language identifier.</param>
		/// <returns>True if the language can be used, false otherwise.</returns>
		public bool Contain(string _PcDmisID)
		{
			// Convert.ToInt32 returns 0 for null, which maps to English; non-numeric text throws
			// FormatException.
			var temp = (LanguageTypeEnum)Convert.ToInt32(_PcDmisID);
			return SupportedLanguages.Any(_Sl => _Sl.PcDmisID == temp);
		}

		/// <summary>
		///     Gets the identifier of the language.
		/// </summary>
		/// <param name="_PcDmisID">The language identifier.</param>
		/// <returns>The internal identifier of the language if it is supported, English otherwise.</returns>
		public string GetID(string _PcDmisID)
		{
			var temp = (LanguageTypeEnum)Convert.ToInt32(_PcDmisID);
			foreach (var iLang in SupportedLanguages)
			{
				if (iLang.PcDmisID == temp)
				{
					return iLang.ID;
				}
			}
			// Codes with no matching entry, such as LANG_NONE or an out-of-range number, fall back
			// to English.
			return "en";
		}

		/// <summary>
		///     Manages the language and apply it.
		/// </summary>
		public static void ManageLanguage()
		{
			var langUtil = new LanguageUtility();
			// If the "lang:" argument was never seen, the null ID resolves to English.
			var langId = langUtil.GetID(ArgumentListInfo.LanguagePcDmisID);

			// Cached resource sets are dropped so that later lookups use the new culture.
			Resources.ResourceManager.ReleaseAllResources();
			Resources.Culture = new CultureInfo(langId);
		}
		#endregion
	}

	#endregion
}
