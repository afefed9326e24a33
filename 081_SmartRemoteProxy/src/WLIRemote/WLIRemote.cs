#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {

  #region Messages
  /// <summary>
  ///*
  ///main request message for this service. Initializes or requests the current configuration in the chosen device driver.
  /// </summary>
  [global::System.Diagnostics.DebuggerDisplayAttribute("{ToString(),nq}")]
  public sealed class MeasurementConfigRequest : pb::IMessage<MeasurementConfigRequest> {
    /// <summary>
    /// Parser.ParseFrom and related calls build each message by invoking this factory for an empty
    /// instance and then merging the input into it.
    /// </summary>
    private static readonly pb::MessageParser<MeasurementConfigRequest> _parser = new pb::MessageParser<MeasurementConfigRequest>(() => new MeasurementConfigRequest());
    /// <summary>
    /// Collects fields whose tags this class does not recognise; stays null until one is read, and
    /// is written back out so a round trip keeps them.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<MeasurementConfigRequest> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Looks the descriptor up by position in the file's message list, so this index must keep
      // pointing at this message's entry.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[16]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    public const int GetorsetFieldNumber = 1;
    /// <summary>
    /// Get is enum value 0, the wire default, so a request set to Get carries no field 1 at all.
    /// </summary>
    private global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet getorset_ = global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet.Get;

    public const int TypeOfValueFieldNumber = 2;
    private global::WLIRemote.MeasurementConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Basestepsize;

    public const int ConfigMeasurementMsgFieldNumber = 3;
    /// <summary>
    /// Null means the nested message is absent; any non-null instance is written, even if every
    /// field inside it is default.
    /// </summary>
    private global::WLIRemote.ConfigMeasurment configMeasurementMsg_;

    public const int ValueFieldNumber = 4;
    private double value_;

    public const int BValueFieldNumber = 5;
    private bool bValue_;

    public const int RepeatedIntValueFieldNumber = 6;
    /// <summary>
    /// Tag 50 is field 6 with wire type 2 (6 &lt;&lt; 3 | 2), so WriteTo emits the list in packed
    /// form: one tag, a length, then the varints.
    /// </summary>
    private static readonly pb::FieldCodec<int> _repeated_repeatedIntValue_codec
        = pb::FieldCodec.ForInt32(50);
    /// <summary>
    /// Readonly and never null; callers change the contents in place because RepeatedIntValue has
    /// no setter.
    /// </summary>
    private readonly pbc::RepeatedField<int> repeatedIntValue_ = new pbc::RepeatedField<int>();

    public const int ScanRangeSearchParameterMsgFieldNumber = 7;
    private global::WLIRemote.ScanRangeSearchParameter scanRangeSearchParameterMsg_;

    public const int StringValueFieldNumber = 8;
    /// <summary>
    /// Starts as the empty string and the setter refuses null, so code below can read
    /// StringValue.Length without a null check.
    /// </summary>
    private string stringValue_ = "";

    public const int IntValueFieldNumber = 9;
    private int intValue_;

    public const int UnsignedIntValueFieldNumber = 10;
    private uint unsignedIntValue_;

    public const int DoubleValueFieldNumber = 11;
    private double doubleValue_;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementConfigRequest() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementConfigRequest(MeasurementConfigRequest other) : this() {
      getorset_ = other.getorset_;
      typeOfValue_ = other.typeOfValue_;
      // Nested messages are cloned, so changing the copy's submessages leaves the source
      // unchanged; strings are immutable and can be shared.
      configMeasurementMsg_ = other.configMeasurementMsg_ != null ? other.configMeasurementMsg_.Clone() : null;
      value_ = other.value_;
      bValue_ = other.bValue_;
      // The list is cloned too, so adding to the copy's RepeatedIntValue does not touch the source
      // list.
      repeatedIntValue_ = other.repeatedIntValue_.Clone();
      scanRangeSearchParameterMsg_ = other.scanRangeSearchParameterMsg_ != null ? other.scanRangeSearchParameterMsg_.Clone() : null;
      stringValue_ = other.stringValue_;
      intValue_ = other.intValue_;
      unsignedIntValue_ = other.unsignedIntValue_;
      doubleValue_ = other.doubleValue_;
      // UnknownFieldSet.Clone accepts null and returns null, so a source without unknown fields
      // stays without them.
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementConfigRequest Clone() {
      return new MeasurementConfigRequest(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet Getorset {
      get { return getorset_; }
      set {
        getorset_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.MeasurementConfigRequest.Types.ValueType TypeOfValue {
      get { return typeOfValue_; }
      set {
        typeOfValue_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.ConfigMeasurment ConfigMeasurementMsg {
      get { return configMeasurementMsg_; }
      set {
        configMeasurementMsg_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public double Value {
      get { return value_; }
      set {
        value_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool BValue {
      get { return bValue_; }
      set {
        bValue_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public pbc::RepeatedField<int> RepeatedIntValue {
      // Getter only: to replace the contents, call Clear and then Add on the returned list.
      get { return repeatedIntValue_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.ScanRangeSearchParameter ScanRangeSearchParameterMsg {
      get { return scanRangeSearchParameterMsg_; }
      set {
        // Message-typed setters take null without complaint; assigning null drops the field from
        // the next WriteTo.
        scanRangeSearchParameterMsg_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public string StringValue {
      get { return stringValue_; }
      set {
        // CheckNotNull throws on null; assign "" to clear the field instead.
        stringValue_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int IntValue {
      get { return intValue_; }
      set {
        intValue_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public uint UnsignedIntValue {
      get { return unsignedIntValue_; }
      set {
        unsignedIntValue_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public double DoubleValue {
      get { return doubleValue_; }
      set {
        doubleValue_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      // The as cast yields null for any other type, which the typed overload turns into false.
      return Equals(other as MeasurementConfigRequest);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(MeasurementConfigRequest other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (Getorset != other.Getorset) return false;
      if (TypeOfValue != other.TypeOfValue) return false;
      if (!object.Equals(ConfigMeasurementMsg, other.ConfigMeasurementMsg)) return false;
      // Doubles are compared by their bit patterns, so two NaNs with the same bits count as equal
      // while 0.0 and -0.0 do not.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(Value, other.Value)) return false;
      if (BValue != other.BValue) return false;
      // RepeatedField equality compares counts and then elements in order, so [1,2] and [2,1]
      // differ.
      if(!repeatedIntValue_.Equals(other.repeatedIntValue_)) return false;
      if (!object.Equals(ScanRangeSearchParameterMsg, other.ScanRangeSearchParameterMsg)) return false;
      if (StringValue != other.StringValue) return false;
      if (IntValue != other.IntValue) return false;
      if (UnsignedIntValue != other.UnsignedIntValue) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DoubleValue, other.DoubleValue)) return false;
      // Unknown fields take part too, so two messages that differ only in unrecognised data are
      // unequal; the static Equals handles either side being null.
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      // Starts at 1 and XORs in only non-default fields, so messages that Equals treats as equal
      // produce the same hash; for example a message with only IntValue = 3 XORs 3 into 1 along
      // with the list's hash.
      int hash = 1;
      if (Getorset != global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet.Get) hash ^= Getorset.GetHashCode();
      if (TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Basestepsize) hash ^= TypeOfValue.GetHashCode();
      if (configMeasurementMsg_ != null) hash ^= ConfigMeasurementMsg.GetHashCode();
      if (Value != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(Value);
      if (BValue != false) hash ^= BValue.GetHashCode();
      // The list is mixed in always, even when empty, because it has no default test of its own.
      hash ^= repeatedIntValue_.GetHashCode();
      if (scanRangeSearchParameterMsg_ != null) hash ^= ScanRangeSearchParameterMsg.GetHashCode();
      if (StringValue.Length != 0) hash ^= StringValue.GetHashCode();
      if (IntValue != 0) hash ^= IntValue.GetHashCode();
      if (UnsignedIntValue != 0) hash ^= UnsignedIntValue.GetHashCode();
      if (DoubleValue != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DoubleValue);
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override string ToString() {
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void WriteTo(pb::CodedOutputStream output) {
      // Fields go out in ascending field-number order, each behind a one-byte tag built as field
      // << 3 | wire type; 8 is field 1 as a varint.
      if (Getorset != global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet.Get) {
        output.WriteRawTag(8);
        output.WriteEnum((int) Getorset);
      }
      if (TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Basestepsize) {
        output.WriteRawTag(16);
        output.WriteEnum((int) TypeOfValue);
      }
      // A present but all-default submessage still emits tag 26 and a length of 0, so the receiver
      // sees the field as set.
      if (configMeasurementMsg_ != null) {
        output.WriteRawTag(26);
        output.WriteMessage(ConfigMeasurementMsg);
      }
      if (Value != 0D) {
        // Tag 33 is field 4 with wire type 1, the fixed eight-byte form used for doubles.
        output.WriteRawTag(33);
        output.WriteDouble(Value);
      }
      if (BValue != false) {
        output.WriteRawTag(40);
        output.WriteBool(BValue);
      }
      // Writes nothing when the list is empty; otherwise the codec's tag, the byte length, then
      // each value.
      repeatedIntValue_.WriteTo(output, _repeated_repeatedIntValue_codec);
      if (scanRangeSearchParameterMsg_ != null) {
        output.WriteRawTag(58);
        output.WriteMessage(ScanRangeSearchParameterMsg);
      }
      if (StringValue.Length != 0) {
        output.WriteRawTag(66);
        output.WriteString(StringValue);
      }
      if (IntValue != 0) {
        output.WriteRawTag(72);
        output.WriteInt32(IntValue);
      }
      if (UnsignedIntValue != 0) {
        output.WriteRawTag(80);
        output.WriteUInt32(UnsignedIntValue);
      }
      if (DoubleValue != 0D) {
        output.WriteRawTag(89);
        output.WriteDouble(DoubleValue);
      }
      if (_unknownFields != null) {
        // Unknown fields are appended after all known ones, in the order they were read.
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      // Must add exactly the bytes WriteTo emits; CodedOutputStream.ComputeMessageSize relies on
      // it to build the length prefix when this message is nested, and a mismatch corrupts the
      // stream.
      int size = 0;
      if (Getorset != global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet.Get) {
        // The 1 is the tag byte: every field number here is at most 15, so each tag fits in a
        // single varint byte.
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) Getorset);
      }
      if (TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Basestepsize) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
      }
      if (configMeasurementMsg_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ConfigMeasurementMsg);
      }
      if (Value != 0D) {
        // A double always takes one tag byte plus eight data bytes, so Value = 2.5 adds 9.
        size += 1 + 8;
      }
      if (BValue != false) {
        // A true bool is one tag byte plus the single varint byte 1.
        size += 1 + 1;
      }
      size += repeatedIntValue_.CalculateSize(_repeated_repeatedIntValue_codec);
      if (scanRangeSearchParameterMsg_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ScanRangeSearchParameterMsg);
      }
      if (StringValue.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(StringValue);
      }
      if (IntValue != 0) {
        size += 1 + pb::CodedOutputStream.ComputeInt32Size(IntValue);
      }
      if (UnsignedIntValue != 0) {
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(UnsignedIntValue);
      }
      if (DoubleValue != 0D) {
        size += 1 + 8;
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(MeasurementConfigRequest other) {
      // A null source is ignored rather than rejected.
      if (other == null) {
        return;
      }
      // Defaults in the source never overwrite: if this IntValue is 5 and the source's is 0 it
      // stays 5, while a source value of 7 replaces it.
      if (other.Getorset != global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet.Get) {
        Getorset = other.Getorset;
      }
      if (other.TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Basestepsize) {
        TypeOfValue = other.TypeOfValue;
      }
      if (other.configMeasurementMsg_ != null) {
        // A fresh submessage is created and merged into instead of taking the source's reference,
        // so the two messages never share a nested object.
        if (configMeasurementMsg_ == null) {
          ConfigMeasurementMsg = new global::WLIRemote.ConfigMeasurment();
        }
        ConfigMeasurementMsg.MergeFrom(other.ConfigMeasurementMsg);
      }
      if (other.Value != 0D) {
        Value = other.Value;
      }
      if (other.BValue != false) {
        BValue = other.BValue;
      }
      // Lists are appended, not replaced: [1,2] merged with [3] becomes [1,2,3].
      repeatedIntValue_.Add(other.repeatedIntValue_);
      if (other.scanRangeSearchParameterMsg_ != null) {
        if (scanRangeSearchParameterMsg_ == null) {
          ScanRangeSearchParameterMsg = new global::WLIRemote.ScanRangeSearchParameter();
        }
        ScanRangeSearchParameterMsg.MergeFrom(other.ScanRangeSearchParameterMsg);
      }
      if (other.StringValue.Length != 0) {
        StringValue = other.StringValue;
      }
      if (other.IntValue != 0) {
        IntValue = other.IntValue;
      }
      if (other.UnsignedIntValue != 0) {
        UnsignedIntValue = other.UnsignedIntValue;
      }
      if (other.DoubleValue != 0D) {
        DoubleValue = other.DoubleValue;
      }
      // Unknown fields from both sides are combined; either may be null.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // ReadTag returns 0 at the end of the input, so the loop reads every field present; a scalar
      // seen twice keeps its last value.
      while ((tag = input.ReadTag()) != 0) {
        switch(tag) {
          default:
            // Unrecognised tags, including a known field number sent with an unexpected wire type,
            // are stored rather than dropped.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            // The int is cast without checking, so a number outside GetOrSet is kept as is and
            // written back unchanged.
            Getorset = (global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet) input.ReadEnum();
            break;
          }
          case 16: {
            TypeOfValue = (global::WLIRemote.MeasurementConfigRequest.Types.ValueType) input.ReadEnum();
            break;
          }
          case 26: {
            // If field 3 appears more than once, later copies merge into the existing submessage
            // instead of replacing it.
            if (configMeasurementMsg_ == null) {
              ConfigMeasurementMsg = new global::WLIRemote.ConfigMeasurment();
            }
            input.ReadMessage(ConfigMeasurementMsg);
            break;
          }
          case 33: {
            Value = input.ReadDouble();
            break;
          }
          case 40: {
            BValue = input.ReadBool();
            break;
          }
          case 50:
          // Accepts field 6 both packed (tag 50, wire type 2) and one value per tag (48, wire type
          // 0); AddEntriesFrom reads either form.
          case 48: {
            repeatedIntValue_.AddEntriesFrom(input, _repeated_repeatedIntValue_codec);
            break;
          }
          case 58: {
            if (scanRangeSearchParameterMsg_ == null) {
              ScanRangeSearchParameterMsg = new global::WLIRemote.ScanRangeSearchParameter();
            }
            input.ReadMessage(ScanRangeSearchParameterMsg);
            break;
          }
          case 66: {
            StringValue = input.ReadString();
            break;
          }
          case 72: {
            IntValue = input.ReadInt32();
            break;
          }
          case 80: {
            UnsignedIntValue = input.ReadUInt32();
            break;
          }
          case 89: {
            DoubleValue = input.ReadDouble();
            break;
          }
        }
      }
    }

    #region Nested types
    /// <summary>Container for nested types declared in the MeasurementConfigRequest message type.</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static class Types {
      /// <summary>
      /// Get is 0 and thus the default; OriginalName keeps the schema spelling used by reflection
      /// and JSON output.
      /// </summary>
      public enum GetOrSet {
        [pbr::OriginalName("GET")] Get = 0,
        [pbr::OriginalName("SET")] Set = 1,
      }

      /// <summary>
      /// These numbers are what travels on the wire, so existing members must keep their values;
      /// Basestepsize, being 0, is never written and is what a reader sees when field 2 is missing.
      /// </summary>
      public enum ValueType {
        [pbr::OriginalName("BASESTEPSIZE")] Basestepsize = 0,
        [pbr::OriginalName("STEPSIZE")] Stepsize = 1,
        [pbr::OriginalName("ZPOSMULTIPLIER")] Zposmultiplier = 2,
        [pbr::OriginalName("CONFIGMEAS")] Configmeas = 3,
        [pbr::OriginalName("PRECISIONMODE_STATUS")] PrecisionmodeStatus = 4,
        [pbr::OriginalName("PRECISIONMODE_STEPS_RANGE")] PrecisionmodeStepsRange = 5,
        [pbr::OriginalName("PHASEWRAPPER")] Phasewrapper = 6,
        [pbr::OriginalName("START_MEASURE")] StartMeasure = 7,
        [pbr::OriginalName("BREAK_MEASURE")] BreakMeasure = 8,
        [pbr::OriginalName("ZPOSMULTIPLIER_LIST")] ZposmultiplierList = 9,
        [pbr::OriginalName("MULT_MEAS_STATE")] MultMeasState = 10,
        [pbr::OriginalName("MULT_AUTO_NUMBER")] MultAutoNumber = 11,
        [pbr::OriginalName("MULT_FINISH")] MultFinish = 12,
        [pbr::OriginalName("SCAN_RANGE_SEARCH")] ScanRangeSearch = 13,
        [pbr::OriginalName("AUTO_INSPECTIO_MODE")] AutoInspectioMode = 14,
        [pbr::OriginalName("SCAN_TRIGGER_RATE")] ScanTriggerRate = 15,
        [pbr::OriginalName("MOUNTAINS_TEMPLATE_FILE_PATH")] MountainsTemplateFilePath = 16,
        [pbr::OriginalName("OVERSAMPLING_ENABLE")] OversamplingEnable = 17,
        [pbr::OriginalName("OVERSAMPLING_DISABLE")] OversamplingDisable = 18,
        [pbr::OriginalName("OVERSAMPLING_MODE_STATUS")] OversamplingModeStatus = 19,
        [pbr::OriginalName("OVERSAMPLING_MODE_SCAN_STEP_SIZE_COMPUTATION_FACTOR_VALUES_RANGE")] OversamplingModeScanStepSizeComputationFactorValuesRange = 20,
        [pbr::OriginalName("QUALITY_METHOD")] QualityMethod = 21,
        [pbr::OriginalName("MULTI_LAYER_MODE_STATUS")] MultiLayerModeStatus = 22,
        [pbr::OriginalName("MULTI_LAYER_ENABLE")] MultiLayerEnable = 23,
        [pbr::OriginalName("MULTI_LAYER_DISABLE")] MultiLayerDisable = 24,
        [pbr::OriginalName("IMAGE_STACK_SAVING")] ImageStackSaving = 25,
        [pbr::OriginalName("IMAGE_STACK_SAVING_STATUS")] ImageStackSavingStatus = 26,
        [pbr::OriginalName("IMAGE_STACK_SAVING_TARGET_PATH")] ImageStackSavingTargetPath = 27,
      }

    }
    #endregion

  }

  /// <summary>
  /// Nested settings block carried in field 3 of MeasurementConfigRequest; it follows the same
  /// parse, size, write, merge and compare pattern, with four bools and one uint.
  /// </summary>
  [global::System.Diagnostics.DebuggerDisplayAttribute("{ToString(),nq}")]
  public sealed class ConfigMeasurment : pb::IMessage<ConfigMeasurment> {
    private static readonly pb::MessageParser<ConfigMeasurment> _parser = new pb::MessageParser<ConfigMeasurment>(() => new ConfigMeasurment());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<ConfigMeasurment> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Again a positional lookup, one entry after MeasurementConfigRequest's.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[17]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    public const int EXECBASEGPUFieldNumber = 1;
    private bool eXECBASEGPU_;

    public const int ZPOSMULTIPLIERFieldNumber = 2;
    /// <summary>
    /// Read and written as an unsigned varint, so it takes 1 to 5 bytes depending on its size.
    /// </summary>
    private uint zPOSMULTIPLIER_;

    public const int SMOOTHSURFACEFieldNumber = 3;
    private bool sMOOTHSURFACE_;

    public const int USEPSIFieldNumber = 4;
    private bool uSEPSI_;

    public const int VSIENABLEDFieldNumber = 5;
    private bool vSIENABLED_;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ConfigMeasurment() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ConfigMeasurment(ConfigMeasurment other) : this() {
      // All fields are value types, so a plain field copy is already a full independent copy.
      eXECBASEGPU_ = other.eXECBASEGPU_;
      zPOSMULTIPLIER_ = other.zPOSMULTIPLIER_;
      sMOOTHSURFACE_ = other.sMOOTHSURFACE_;
      uSEPSI_ = other.uSEPSI_;
      vSIENABLED_ = other.vSIENABLED_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ConfigMeasurment Clone() {
      return new ConfigMeasurment(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool EXECBASEGPU {
      get { return eXECBASEGPU_; }
      set {
        eXECBASEGPU_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public uint ZPOSMULTIPLIER {
      get { return zPOSMULTIPLIER_; }
      set {
        zPOSMULTIPLIER_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool SMOOTHSURFACE {
      get { return sMOOTHSURFACE_; }
      set {
        sMOOTHSURFACE_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool USEPSI {
      get { return uSEPSI_; }
      set {
        uSEPSI_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool VSIENABLED {
      get { return vSIENABLED_; }
      set {
        vSIENABLED_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      return Equals(other as ConfigMeasurment);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(ConfigMeasurment other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (EXECBASEGPU != other.EXECBASEGPU) return false;
      if (ZPOSMULTIPLIER != other.ZPOSMULTIPLIER) return false;
      if (SMOOTHSURFACE != other.SMOOTHSURFACE) return false;
      if (USEPSI != other.USEPSI) return false;
      if (VSIENABLED != other.VSIENABLED) return false;
      // As in the request, unknown fields must match for two instances to be equal.
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      int hash = 1;
      // Only set flags and a non-zero count change the hash, which keeps it consistent with
      // Equals.
      if (EXECBASEGPU != false) hash ^= EXECBASEGPU.GetHashCode();
      if (ZPOSMULTIPLIER != 0) hash ^= ZPOSMULTIPLIER.GetHashCode();
      if (SMOOTHSURFACE != false) hash ^= SMOOTHSURFACE.GetHashCode();
      if (USEPSI != false) hash ^= USEPSI.GetHashCode();
      if (VSIENABLED != false) hash ^= VSIENABLED.GetHashCode();
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override string ToString() {
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void WriteTo(pb::CodedOutputStream output) {
      if (EXECBASEGPU != false) {
        // Tags 8, 16, 24, 32 and 40 are fields 1 to 5, each with wire type 0 (varint).
        output.WriteRawTag(8);
        output.WriteBool(EXECBASEGPU);
      }
      if (ZPOSMULTIPLIER != 0) {
        output.WriteRawTag(16);
        output.WriteUInt32(ZPOSMULTIPLIER);
      }
      if (SMOOTHSURFACE != false) {
        output.WriteRawTag(24);
        output.WriteBool(SMOOTHSURFACE);
      }
      if (USEPSI != false) {
        output.WriteRawTag(32);
        output.WriteBool(USEPSI);
      }
      if (VSIENABLED != false) {
        output.WriteRawTag(40);
        output.WriteBool(VSIENABLED);
      }
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      // With every field at default and no unknown fields this returns 0, so the message encodes
      // to no bytes.
      int size = 0;
      if (EXECBASEGPU != false) {
        size += 1 + 1;
      }
      if (ZPOSMULTIPLIER != 0) {
        // Varint size grows with the value: 300 needs two bytes, so with the tag the field costs
        // 3.
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(ZPOSMULTIPLIER);
      }
      if (SMOOTHSURFACE != false) {
        size += 1 + 1;
      }
      if (USEPSI != false) {
        size += 1 + 1;
      }
      if (VSIENABLED != false) {
        size += 1 + 1;
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(ConfigMeasurment other) {
      if (other == null) {
        return;
      }
      // Only true values are copied, so merging can set a flag but never switch one off; to clear
      // a flag, assign false directly.
      if (other.EXECBASEGPU != false) {
        EXECBASEGPU = other.EXECBASEGPU;
      }
      if (other.ZPOSMULTIPLIER != 0) {
        ZPOSMULTIPLIER = other.ZPOSMULTIPLIER;
      }
      if (other.SMOOTHSURFACE != false) {
        SMOOTHSURFACE = other.SMOOTHSURFACE;
      }
      if (other.USEPSI != false) {
        USEPSI = other.USEPSI;
      }
      if (other.VSIENABLED != false) {
        VSIENABLED = other.VSIENABLED;
      }
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // Same end-of-input loop as the request; scalars seen twice keep the last value read.
      while ((tag = input.ReadTag()) != 0) {
        switch(tag) {
          default:
            // Unknown or mismatched tags are kept in _unknownFields and written back out by
            // WriteTo.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            EXECBASEGPU = input.ReadBool();
            break;
          }
          case 16: {
            ZPOSMULTIPLIER = input.ReadUInt32();
            break;
          }
          case 24: {
            SMOOTHSURFACE = input.ReadBool();
            break;
          }
          case 32: {
            USEPSI = input.ReadBool();
            break;
          }
          case 40: {
            VSIENABLED = input.ReadBool();
            break;
          }
        }
      }
    }

  }

  #endregion

}

#endregion Designer generated code
