/*
 * Records which firmware and firmware version a given controller runs, together with properties
 * read from it, as a JSON object whose three references are required. Clone copies the references
 * by value and puts the string map into a new dictionary, so the copy shares no mutable state with
 * the original.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [JsonObject]
	public class SdcControllerInformation : ISdcControllerInformation
	{
	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.vm:ControllerInformation-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "ControllerInformation";

		[JsonProperty("controller")]
		[JsonRequired]
		public SdcController__Ref Controller { get; set; }  = SdcController__Ref.Empty;
		[JsonProperty("firmware")]
		[JsonRequired]
		public SdcFirmware__Ref Firmware { get; set; }  = SdcFirmware__Ref.Empty;
		[JsonProperty("firmwareVersion")]
		[JsonRequired]
		public SdcFirmwareVersion__Ref FirmwareVersion { get; set; }  = SdcFirmwareVersion__Ref.Empty;
		[JsonProperty("queriedProperties")]
		public System.Collections.Generic.Dictionary<string, string> QueriedProperties { get; set; }  = new System.Collections.Generic.Dictionary<string, string>();
		
		public virtual object Clone()
		{
			// Keys and values are immutable strings, so copying the dictionary is enough to make a
			// full copy.
			return new SdcControllerInformation
			{
				Controller = Controller,
				Firmware = Firmware,
				FirmwareVersion = FirmwareVersion,
				QueriedProperties = QueriedProperties.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		} //Clone()

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
	} // SdcControllerInformation
} // namespace
