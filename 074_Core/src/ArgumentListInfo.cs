#region Imports

using System;
using System.IO;

#endregion

namespace Core
{

	/// <summary>
	/// Query the paths in this class for the variables they access, rather than inheriting from this class like before 
	/// (previously, accessing these variables was future proofing, so SensorMapping could read these var without it 
	///  changing lots of code or making an exception when running the other non-setting apps).
	/// </summary>
	public static class ArgumentListInfo
	{
		#region Static Methods

		/// <summary>
		/// Extracts the response variable.
		/// </summary>
		/// <param name="arg">The argument.</param>
		/// <param name="keyString">The key string.</param>
		/// <param name="value">Receives the text following the key.</param>
		/// <param name="comparison">Non-negative for a culture-sensitive search, otherwise ordinal.</param>
		/// <returns>true if similar commandline is found</returns>
		public static bool ExtractArgomentValue(string arg, string keyString, ref string value, int comparison = -1)
		{
			// The search is done twice. Contains is ordinal, so the later IndexOf check guards
			// against a culture-sensitive search finding nothing.
			if (arg.Contains(keyString))
			{
				// Any comparison of 0 or more uses culture-sensitive IndexOf; the default of -1
				// uses ordinal.
				int indexOf = comparison >= 0 ? arg.IndexOf(keyString) : arg.IndexOf(keyString, StringComparison.Ordinal);
				if (indexOf != -1)
				{
					var indexEqualSign = indexOf + keyString.Length;
					// Returns everything after the key, including text that comes before it.
					// Example: "/lang:3" with key "lang:" gives "3".
					value = arg.Substring(indexEqualSign);
					return true;
				}
			}
			return false;
		}

		#endregion

		#region Private Fields

		private static string _languagePcDmisId;
		#endregion
		#region Public Properties

		/// <summary>
		///     Gets or sets the language PC DMIS register code..
		/// </summary>
		/// <value>
		///     The language PC DMIS register code.
		/// </value>
		public static string LanguagePcDmisID
		{
			get { return _languagePcDmisId; }
			set
			{
				// A value without the key keeps the previous code, so each argument can be passed
				// in turn.
				ExtractArgomentValue(value, "lang:", ref _languagePcDmisId);
			}
		}




		/// <summary>
		/// Gets or sets the injection trigger.
		/// </summary>
		/// <value>
		/// The injection trigger.
		/// </value>
		public static string InjectionTrigger
		{
			get { return _injectionTrigger; }
			set
			{
				ExtractArgomentValue(value, "InjectionTrigger:", ref _injectionTrigger);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether vision is enabled.
		/// </summary>
		/// <value>
		///   <c>true</c> if vision is enabled; otherwise, <c>false</c>.
		/// </value>
		public static string Vision
		{
			get { return _vision; }
			set
			{
				ExtractArgomentValue(value, "Vision:", ref _vision);
			}
		}


		private static string _injectionTrigger = "false";
		private static string _pathXmlData;
		private static string _sensorMappingEditor = "false";
		private static string _vision = "false";
		#endregion

		#region Static Methods
		public static string PathXmlData
		{
			get { return _pathXmlData; }
			set
			{
				// This reset means every argument assigned clears the path unless that argument
				// holds the key. The path should therefore be assigned only from the one matching
				// argument.
				_pathXmlData = null;//mainly for version lower than 4.8.3
				ExtractArgomentValue(value, "DataPath:", ref _pathXmlData);
			}
		}


		private static string _version;

		public static string Version
		{
			get { return _version; }
			set
			{
				_version = null;//mainly for version lower than 4.8.3
				ExtractArgomentValue(value, "Version:", ref _version);
			}
		}


		private static string _product;

		public static string Product
		{
			get { return _product; }
			set
			{
				_product = null;//mainly for version lower than 4.8.3
				ExtractArgomentValue(value, "Product:", ref _product);
			}
		}

		/// <summary>
		///     Determines whether [is sensor mapping editor] [the specified arguments].
		/// </summary>
		/// <returns>
		///     True if is called by SensorMapping.exe, false otherwise.
		/// </returns>
		public static bool IsSensorMappingEditor()
		{
			// A substring test, so any value that contains "true", such as "untrue", also counts.
			return SensorMappingEditor.Contains("true"); //fragile
		}


		public static bool IsVisionEnabled()
		{
			return false;
		}

		#endregion

		#region Public Properties

		/// <summary>
		///     Gets or sets a value indicating whether this instance is sensor mapping editor.
		/// </summary>
		/// <value>
		///     <c>true</c> if this instance is sensor mapping editor; otherwise, <c>false</c>.
		/// </value>
		public static string SensorMappingEditor
		{
			get { return _sensorMappingEditor; }
			set
			{
				// Reset before each parse, so a later argument without the key turns this back to
				// "false".
				_sensorMappingEditor = "false";
				ExtractArgomentValue(value, "SensorMappingEditor:", ref _sensorMappingEditor);
			}
		}

		private static string _sensorMappingFile;
		private static string _registryKeyPath;
		public static string SensorMappingFile
		{
			get { return _sensorMappingFile; }
			set
			{
				_sensorMappingFile = null;
				ExtractArgomentValue(value, "SensorMappingFile:", ref _sensorMappingFile);
			}
		}

		public static string RegistryKeyPath
		{
			get { return _registryKeyPath; }
			set
			{
				_registryKeyPath = null;
				ExtractArgomentValue(value, "RegistryKeyPath:", ref _registryKeyPath);
			}
		}

		public static bool PathXmlDataChecks()
		{
			// The file name is appended without a separator, so the path must end with a
			// separator.
			if (!Directory.Exists(_pathXmlData))
			{
				return false;
			}
			if (Directory.GetFiles(_pathXmlData).Length==0)
			{
				return false;
			}
			var xmlFileExist = false;
			if (File.Exists(_pathXmlData + "Factory Defaults.MSExml"))
			{
				xmlFileExist = true;
			}
			return xmlFileExist;
		}

		private static string _sensorType;

		public static string SensorType
		{
			get { return _sensorType; }
			set
			{
				_sensorType = null;
				ExtractArgomentValue(value, "SensorType:", ref _sensorType);
			}
		}

		private static string _mode;

		public static string Mode
		{
			get { return _mode; }
			set
			{
				_mode = null;
				ExtractArgomentValue(value, "Mode:", ref _mode);
			}
		}

		private static string _majorVersion;

		public static string MajorVersion
		{
			get { return _majorVersion; }
			set
			{
				_majorVersion = null;
				ExtractArgomentValue(value, "MajorVersion:", ref _majorVersion);
			}
		}

		private static string _minorVersion;

		public static string MinorVersion
		{
			get { return _minorVersion; }
			set
			{
				_minorVersion = null;
				ExtractArgomentValue(value, "MinorVersion:", ref _minorVersion);
			}
		}

		private static string _units = "-1";

		public static string Units
		{
			get { return _units; }
			set
			{
				// The only key looked up with a culture-sensitive search. With no match, Units
				// keeps its last value, starting at "-1".
				ExtractArgomentValue(value, "Units:", ref _units, 4);
			}
		}


		private static string _recreateDefaultFile = "false";

		public static string RecreateDefaultFile
		{
			get { return _recreateDefaultFile; }
			set
			{
				ExtractArgomentValue(value, "RecreateDefaultFile:", ref _recreateDefaultFile);
			}
		}

		public static bool NeedsToRecreateDefaultFile()
		{
			// A substring test, as in IsSensorMappingEditor.
			return RecreateDefaultFile.Contains("true");
		}

		#endregion
	}

}
