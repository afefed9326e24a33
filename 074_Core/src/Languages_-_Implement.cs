namespace Core
{
	/// <summary>
	/// Description of Languages.
	/// </summary>
	public enum LanguageTypeEnum
	{
		/// <summary>
		/// The numbers are the codes that arrive after "lang:"; inserting or reordering members
		/// changes which language each code selects.
		/// </summary>
		LANG_NONE = -1,// => Indicates none is selected
		LANG_ENG = 0,// => Languages supported by this DLL
		LANG_ITA,// => Italian
		LANG_FRN,// => French
		LANG_GRM,// => Deutsch
		LANG_SPN,// => Spanish
		LANG_PRT,// => Portuguese
		LANG_JPN,// => Japanese
		LANG_CHN,// => Chinese
		LANG_KOR,// => Korean
		LANG_POL,// => Polish
		LANG_RUS,// => Russian
		LANG_CZE,// => Czech
		LANG_SWE,// => Swedish
		LANG_TWN,// => Taiwan
		LANG_TRK,// => Turkish
		LANG_HNG,// => Hungarian
		LANG_NLD,// => Dutch
		/// <summary>
		/// This is a count, not a language; it equals the number of real languages when the members
		/// start at 0 and have no gaps.
		/// </summary>
		LANG_NUM_LANGS // => LOOP CONTROL VARIABLE.
	};

	/// <summary>
	/// A language known both by a culture name and by a numeric host code.
	/// </summary>
	public class LanguageEntity
	{
		public override int GetHashCode()
		{
			unchecked
			{
				// The hash uses ID only, matching Equals.
				return ID != null ? ID.GetHashCode() : 0;
			}
		}

		/// <summary>
		///     Initializes a new instance of the <see cref="LanguageEntity" /> class.
		/// </summary>
		/// <param name="_internalID">The internal identifier.</param>
		/// <param name="_pcDmisID">PC-DMIS identifier.</param>
		/// <param name="_fullName">Full name of the language.</param>
		public LanguageEntity(string _internalID, LanguageTypeEnum _pcDmisID, string _fullName)
		{
			ID = _internalID;
			PcDmisID = _pcDmisID;
			FullName = _fullName;
		}

		/// <summary>
		///     Equals comparison using ID property
		/// </summary>
		/// <param name="_other"></param>
		/// <returns>
		///     true if the current object is equal to <paramref name="_other" />; otherwise, false.
		/// </returns>
		public override bool Equals(object _other)
		{
			if (_other == null)
			{
				return false;
			}
			if (_other.GetType() != (GetType()))
			{
				return false;
			}
			// Throws if this entry's ID is null.
			return ID.Equals(((LanguageEntity)_other).ID);
		}

		/// <summary>
		///     Gets or sets the identifier.
		/// </summary>
		/// <value>
		///     The identifier.
		/// </value>
		public LanguageTypeEnum PcDmisID { get; set; }

		/// <summary>
		///     Gets or sets the identifier.
		/// </summary>
		/// <value>
		///     The identifier.
		/// </value>
		public string ID { get; set; }

		/// <summary>
		///     Gets or sets the full name.
		/// </summary>
		/// <value>
		///     The full name.
		/// </value>
		public string FullName { get; set; }
	}
}
