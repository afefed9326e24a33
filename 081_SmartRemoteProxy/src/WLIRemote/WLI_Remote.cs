/*
 * Defines Protocol Buffers message types that implement IMessage, so the library can parse,
 * serialize, compare, clone and merge them. Input enters through each type's static Parser. The
 * parser creates an empty instance and fills it with MergeFrom(CodedInputStream), which switches
 * on each wire tag. Output leaves through CalculateSize and WriteTo, which emit only fields whose
 * values differ from their proto3 defaults. Each type keeps any field it does not recognise in an
 * unknown-field set and writes it back out, so such data survives a parse-and-write round trip.
 */
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;

namespace WLIRemote {

  #region Messages
  /// <summary>
  /// Message carrying fields 1, 2, 4, 5 and 6. Each scalar lives in a private backing field, and
  /// its property setter stores the value as given. Each field number constant matches the number
  /// encoded in the wire tags used in WriteTo and MergeFrom.
  /// </summary>
  public sealed class ScanDeviceConfigResponse : pb::IMessage<ScanDeviceConfigResponse> {
    /// <summary>
    /// Shared parser whose factory yields a fresh default instance; the parser then merges the
    /// input bytes into that instance.
    /// </summary>
    private static readonly pb::MessageParser<ScanDeviceConfigResponse> _parser = new pb::MessageParser<ScanDeviceConfigResponse>(() => new ScanDeviceConfigResponse());
    /// <summary>
    /// Stays null until an unrecognised tag is read or merged in. Every method that touches it
    /// checks for null first.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<ScanDeviceConfigResponse> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Index 9 must match this message's position in the reflection descriptor's message list,
      // otherwise reflection and JSON output would describe a different message.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[9]; }
    }

    /// <summary>
    /// Explicit interface implementation that forwards to the static descriptor, so generic
    /// IMessage code and typed code see the same metadata.
    /// </summary>
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfigResponse() {
    }

    /// <summary>
    /// Copy constructor used by Clone. It copies scalars and enum values directly, copies the list
    /// and unknown fields, and leaves no storage shared between the two instances.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfigResponse(ScanDeviceConfigResponse other) : this() {
      requestedValuesSet_ = other.requestedValuesSet_;
      typeOfValue_ = other.typeOfValue_;
      dValueSet_ = other.dValueSet_;
      // Cloning the list means later adds or removals on the copy do not show up in the original.
      repeatedDoubleValue_ = other.repeatedDoubleValue_.Clone();
      bValueSet_ = other.bValueSet_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfigResponse Clone() {
      return new ScanDeviceConfigResponse(this);
    }

    /// <summary>Field number for the "RequestedValuesSet" field.</summary>
    public const int RequestedValuesSetFieldNumber = 1;
    private bool requestedValuesSet_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool RequestedValuesSet {
      get { return requestedValuesSet_; }
      set {
        requestedValuesSet_ = value;
      }
    }

    /// <summary>Field number for the "TypeOfValue" field.</summary>
    public const int TypeOfValueFieldNumber = 2;
    /// <summary>
    /// Scanlength is the default for this field. WriteTo, CalculateSize, GetHashCode and MergeFrom
    /// all treat it as "not set", so it is never written to the wire.
    /// </summary>
    private global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Scanlength;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType TypeOfValue {
      get { return typeOfValue_; }
      set {
        typeOfValue_ = value;
      }
    }

    /// <summary>Field number for the "DValueSet" field.</summary>
    public const int DValueSetFieldNumber = 4;
    private double dValueSet_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public double DValueSet {
      get { return dValueSet_; }
      set {
        dValueSet_ = value;
      }
    }

    /// <summary>Field number for the "RepeatedDoubleValue" field.</summary>
    public const int RepeatedDoubleValueFieldNumber = 5;
    /// <summary>
    /// Tag 42 is (5 &lt;&lt; 3) | 2, the length-delimited wire type, so the list is written packed:
    /// one tag, one byte count, then 8 bytes per value.
    /// </summary>
    private static readonly pb::FieldCodec<double> _repeated_repeatedDoubleValue_codec
        = pb::FieldCodec.ForDouble(42);
    /// <summary>
    /// Readonly and exposed without a setter, so the list is never null; callers add or remove
    /// entries in place.
    /// </summary>
    private readonly pbc::RepeatedField<double> repeatedDoubleValue_ = new pbc::RepeatedField<double>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public pbc::RepeatedField<double> RepeatedDoubleValue {
      get { return repeatedDoubleValue_; }
    }

    /// <summary>Field number for the "BValueSet" field.</summary>
    public const int BValueSetFieldNumber = 6;
    private bool bValueSet_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool BValueSet {
      get { return bValueSet_; }
      set {
        bValueSet_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      return Equals(other as ScanDeviceConfigResponse);
    }

    /// <summary>
    /// Compares field by field in declaration order, then the unknown fields. A null argument
    /// returns false, and the same reference returns true without checking any fields.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(ScanDeviceConfigResponse other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (RequestedValuesSet != other.RequestedValuesSet) return false;
      if (TypeOfValue != other.TypeOfValue) return false;
      // Doubles are compared by their bit pattern, so two NaNs with identical bits are equal,
      // while 0.0 and -0.0 are not.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DValueSet, other.DValueSet)) return false;
      if(!repeatedDoubleValue_.Equals(other.repeatedDoubleValue_)) return false;
      if (BValueSet != other.BValueSet) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      // Starts at 1 and XORs in only non-default fields, so a default instance hashes to 1 xor the
      // empty-list hash. This keeps the hash consistent with Equals, which treats defaults alike.
      int hash = 1;
      if (RequestedValuesSet != false) hash ^= RequestedValuesSet.GetHashCode();
      if (TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Scanlength) hash ^= TypeOfValue.GetHashCode();
      if (DValueSet != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DValueSet);
      hash ^= repeatedDoubleValue_.GetHashCode();
      if (BValueSet != false) hash ^= BValueSet.GetHashCode();
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override string ToString() {
      // Renders the message as JSON text for logging and debugging. It is not the binary wire
      // form.
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    /// <summary>
    /// Writes fields in ascending field-number order and then the unknown fields. Any field at its
    /// default value is skipped, so an all-default message with no unknown fields produces zero
    /// bytes.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void WriteTo(pb::CodedOutputStream output) {
      if (RequestedValuesSet != false) {
        // Tag 8 is (1 << 3) | 0, a varint, so true is written as two bytes: 08 01.
        output.WriteRawTag(8);
        output.WriteBool(RequestedValuesSet);
      }
      if (TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Scanlength) {
        output.WriteRawTag(16);
        output.WriteEnum((int) TypeOfValue);
      }
      if (DValueSet != 0D) {
        // Tag 33 is (4 << 3) | 1, the fixed 64-bit wire type that double uses.
        output.WriteRawTag(33);
        output.WriteDouble(DValueSet);
      }
      // The codec handles packing. An empty list writes nothing; three values write the tag, a
      // length byte of 24, and 24 data bytes, 26 bytes in all.
      repeatedDoubleValue_.WriteTo(output, _repeated_repeatedDoubleValue_codec);
      if (BValueSet != false) {
        // Tag 48 is (6 << 3) | 0, a varint bool.
        output.WriteRawTag(48);
        output.WriteBool(BValueSet);
      }
      // Unknown fields go last, after all known fields, each with its original tag.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    /// <summary>
    /// Must return exactly the number of bytes WriteTo emits, and each branch mirrors a branch
    /// there. Library code sizes buffers and length prefixes from this value, so any mismatch
    /// corrupts nested or delimited output.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      int size = 0;
      if (RequestedValuesSet != false) {
        // One tag byte plus one varint byte for true.
        size += 1 + 1;
      }
      if (TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Scanlength) {
        // One tag byte plus the varint length of the enum's integer value. For example, value 2
        // gives 1 + 1 = 2 bytes, while a negative value is sign-extended to 10 varint bytes.
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
      }
      if (DValueSet != 0D) {
        // One tag byte plus the fixed 8 bytes of a double.
        size += 1 + 8;
      }
      size += repeatedDoubleValue_.CalculateSize(_repeated_repeatedDoubleValue_codec);
      if (BValueSet != false) {
        size += 1 + 1;
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    /// <summary>
    /// Copies each non-default scalar from other over this message's value. A default in other
    /// never overwrites, so merging cannot reset a field. For example, merging DValueSet 0 onto 1.5
    /// leaves 1.5. A null argument is ignored.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(ScanDeviceConfigResponse other) {
      if (other == null) {
        return;
      }
      if (other.RequestedValuesSet != false) {
        RequestedValuesSet = other.RequestedValuesSet;
      }
      if (other.TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Scanlength) {
        TypeOfValue = other.TypeOfValue;
      }
      if (other.DValueSet != 0D) {
        DValueSet = other.DValueSet;
      }
      // Appends rather than replaces: [1.0] merged with [2.0, 3.0] becomes [1.0, 2.0, 3.0].
      repeatedDoubleValue_.Add(other.repeatedDoubleValue_);
      if (other.BValueSet != false) {
        BValueSet = other.BValueSet;
      }
      // Combines both unknown-field sets. The result stays null only if both inputs are null.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    /// <summary>
    /// Reads tag after tag until ReadTag returns 0, which marks the end of the input. Fields that
    /// repeat in the stream overwrite earlier scalar values and append to the list.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // An unrecognised tag, including a known field number with an unexpected wire type, is
            // kept with its data instead of being dropped.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            RequestedValuesSet = input.ReadBool();
            break;
          }
          case 16: {
            // The integer is cast without a range check, so an enum number this code does not name
            // is kept and written back out unchanged.
            typeOfValue_ = (global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType) input.ReadEnum();
            break;
          }
          case 33: {
            DValueSet = input.ReadDouble();
            break;
          }
          // Accepts both the packed form, tag 42, and the unpacked form, tag 41 = (5 << 3) | 1.
          // AddEntriesFrom reads one value or a whole packed run depending on the tag.
          case 42:
          case 41: {
            repeatedDoubleValue_.AddEntriesFrom(input, _repeated_repeatedDoubleValue_codec);
            break;
          }
          case 48: {
            BValueSet = input.ReadBool();
            break;
          }
        }
      }
    }

  }

  /// <summary>
  /// Message with no declared fields. Every tag read from input goes into the unknown-field set,
  /// and equality, hashing, size and output depend only on that set. Two freshly made instances are
  /// equal and serialize to zero bytes.
  /// </summary>
  public sealed class ScanDeviceConfig : pb::IMessage<ScanDeviceConfig> {
    private static readonly pb::MessageParser<ScanDeviceConfig> _parser = new pb::MessageParser<ScanDeviceConfig>(() => new ScanDeviceConfig());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<ScanDeviceConfig> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Index 10 in the reflection descriptor's message list must correspond to this type.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[10]; }
    }

    pbr::MessageDescriptor pb::IMessage.Descriptor {
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfig() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfig(ScanDeviceConfig other) : this() {
      // With no declared fields, copying consists only of duplicating the unknown fields.
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfig Clone() {
      return new ScanDeviceConfig(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      return Equals(other as ScanDeviceConfig);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(ScanDeviceConfig other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      // Returns 1 for an instance with no unknown fields, so all empty instances hash alike.
      int hash = 1;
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
      // Re-emits only the preserved unknown fields, so whatever bytes were parsed are written
      // back.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      int size = 0;
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(ScanDeviceConfig other) {
      if (other == null) {
        return;
      }
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      while ((tag = input.ReadTag()) != 0) {
      // The switch has only a default arm, so every tag is stored as unknown.
      switch(tag) {
          default:
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
        }
      }
    }

  }

  /// <summary>
  /// Request message pairing a get-or-set selector and a value-kind selector with several payload
  /// slots: nested ImgSize, AOIParameters and AOISettings messages, a uint32, a double, and uint32
  /// and double lists. Nested messages are null when absent, and each list is always present but
  /// may be empty.
  /// </summary>
  public sealed class CameraConfigRequest : pb::IMessage<CameraConfigRequest> {
    private static readonly pb::MessageParser<CameraConfigRequest> _parser = new pb::MessageParser<CameraConfigRequest>(() => new CameraConfigRequest());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<CameraConfigRequest> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Index 11 in the reflection descriptor's message list must correspond to this type.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[11]; }
    }

    pbr::MessageDescriptor pb::IMessage.Descriptor {
      [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public CameraConfigRequest() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public CameraConfigRequest(CameraConfigRequest other) : this() {
      getorset_ = other.getorset_;
      typeOfValue_ = other.typeOfValue_;
      // Nested messages are cloned deeply, and a null reference stays null, so a copy never shares
      // submessage objects with its source.
      imgSizeMsg_ = other.imgSizeMsg_ != null ? other.imgSizeMsg_.Clone() : null;
      value_ = other.value_;
      repeatedUInt32Value_ = other.repeatedUInt32Value_.Clone();
      doubleValue_ = other.doubleValue_;
      repeatedDoubleValue_ = other.repeatedDoubleValue_.Clone();
      aOIParametersMsg_ = other.aOIParametersMsg_ != null ? other.aOIParametersMsg_.Clone() : null;
      aOISettingsMsg_ = other.aOISettingsMsg_ != null ? other.aOISettingsMsg_.Clone() : null;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public CameraConfigRequest Clone() {
      return new CameraConfigRequest(this);
    }

    /// <summary>Field number for the "GETORSET" field.</summary>
    public const int GetorsetFieldNumber = 3;
    /// <summary>
    /// Get is the default, so a request set to Get writes no bytes for this field; only Set appears
    /// on the wire.
    /// </summary>
    private global::WLIRemote.CameraConfigRequest.Types.GetOrSet getorset_ = global::WLIRemote.CameraConfigRequest.Types.GetOrSet.Get;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.CameraConfigRequest.Types.GetOrSet Getorset {
      get { return getorset_; }
      set {
        getorset_ = value;
      }
    }

    /// <summary>Field number for the "TypeOfValue" field.</summary>
    public const int TypeOfValueFieldNumber = 4;
    /// <summary>
    /// ImgSize is the default value kind and is likewise omitted from output.
    /// </summary>
    private global::WLIRemote.CameraConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.CameraConfigRequest.Types.ValueType.ImgSize;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.CameraConfigRequest.Types.ValueType TypeOfValue {
      get { return typeOfValue_; }
      set {
        typeOfValue_ = value;
      }
    }

    /// <summary>Field number for the "ImgSizeMsg" field.</summary>
    public const int ImgSizeMsgFieldNumber = 5;
    /// <summary>
    /// Null means absent. The setter accepts null, and every method checks for null before using
    /// the field.
    /// </summary>
    private global::WLIRemote.ImgSize imgSizeMsg_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.ImgSize ImgSizeMsg {
      get { return imgSizeMsg_; }
      set {
        imgSizeMsg_ = value;
      }
    }

    /// <summary>Field number for the "Value" field.</summary>
    public const int ValueFieldNumber = 6;
    private uint value_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public uint Value {
      get { return value_; }
      set {
        value_ = value;
      }
    }

    /// <summary>Field number for the "RepeatedUInt32Value" field.</summary>
    public const int RepeatedUInt32ValueFieldNumber = 7;
    /// <summary>
    /// Tag 58 is (7 &lt;&lt; 3) | 2, the packed form for the uint32 list.
    /// </summary>
    private static readonly pb::FieldCodec<uint> _repeated_repeatedUInt32Value_codec
        = pb::FieldCodec.ForUInt32(58);
    private readonly pbc::RepeatedField<uint> repeatedUInt32Value_ = new pbc::RepeatedField<uint>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public pbc::RepeatedField<uint> RepeatedUInt32Value {
      get { return repeatedUInt32Value_; }
    }

    /// <summary>Field number for the "DoubleValue" field.</summary>
    public const int DoubleValueFieldNumber = 8;
    private double doubleValue_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public double DoubleValue {
      get { return doubleValue_; }
      set {
        doubleValue_ = value;
      }
    }

    /// <summary>Field number for the "RepeatedDoubleValue" field.</summary>
    public const int RepeatedDoubleValueFieldNumber = 9;
    /// <summary>
    /// Tag 74 is (9 &lt;&lt; 3) | 2, the packed form for the double list.
    /// </summary>
    private static readonly pb::FieldCodec<double> _repeated_repeatedDoubleValue_codec
        = pb::FieldCodec.ForDouble(74);
    private readonly pbc::RepeatedField<double> repeatedDoubleValue_ = new pbc::RepeatedField<double>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public pbc::RepeatedField<double> RepeatedDoubleValue {
      get { return repeatedDoubleValue_; }
    }

    /// <summary>Field number for the "AOIParametersMsg" field.</summary>
    public const int AOIParametersMsgFieldNumber = 10;
    private global::WLIRemote.AOIParameters aOIParametersMsg_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.AOIParameters AOIParametersMsg {
      get { return aOIParametersMsg_; }
      set {
        aOIParametersMsg_ = value;
      }
    }

    /// <summary>Field number for the "AOISettingsMsg" field.</summary>
    public const int AOISettingsMsgFieldNumber = 11;
    private global::WLIRemote.AOISettings aOISettingsMsg_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::WLIRemote.AOISettings AOISettingsMsg {
      get { return aOISettingsMsg_; }
      set {
        aOISettingsMsg_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      return Equals(other as CameraConfigRequest);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(CameraConfigRequest other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (Getorset != other.Getorset) return false;
      if (TypeOfValue != other.TypeOfValue) return false;
      // object.Equals treats two nulls as equal and a null and a non-null as different; otherwise
      // it calls the nested message's own Equals.
      if (!object.Equals(ImgSizeMsg, other.ImgSizeMsg)) return false;
      if (Value != other.Value) return false;
      if(!repeatedUInt32Value_.Equals(other.repeatedUInt32Value_)) return false;
      // Bitwise double comparison, matching the hashing below, so NaN and signed zero behave the
      // same in Equals and GetHashCode.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DoubleValue, other.DoubleValue)) return false;
      if(!repeatedDoubleValue_.Equals(other.repeatedDoubleValue_)) return false;
      if (!object.Equals(AOIParametersMsg, other.AOIParametersMsg)) return false;
      if (!object.Equals(AOISettingsMsg, other.AOISettingsMsg)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      int hash = 1;
      if (Getorset != global::WLIRemote.CameraConfigRequest.Types.GetOrSet.Get) hash ^= Getorset.GetHashCode();
      if (TypeOfValue != global::WLIRemote.CameraConfigRequest.Types.ValueType.ImgSize) hash ^= TypeOfValue.GetHashCode();
      // Nested messages contribute to the hash only when present, which matches their null-aware
      // comparison in Equals.
      if (imgSizeMsg_ != null) hash ^= ImgSizeMsg.GetHashCode();
      if (Value != 0) hash ^= Value.GetHashCode();
      hash ^= repeatedUInt32Value_.GetHashCode();
      if (DoubleValue != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DoubleValue);
      hash ^= repeatedDoubleValue_.GetHashCode();
      if (aOIParametersMsg_ != null) hash ^= AOIParametersMsg.GetHashCode();
      if (aOISettingsMsg_ != null) hash ^= AOISettingsMsg.GetHashCode();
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
      if (Getorset != global::WLIRemote.CameraConfigRequest.Types.GetOrSet.Get) {
        // Tag 24 is (3 << 3) | 0, a varint enum.
        output.WriteRawTag(24);
        output.WriteEnum((int) Getorset);
      }
      if (TypeOfValue != global::WLIRemote.CameraConfigRequest.Types.ValueType.ImgSize) {
        // Tag 32 is (4 << 3) | 0.
        output.WriteRawTag(32);
        output.WriteEnum((int) TypeOfValue);
      }
      if (imgSizeMsg_ != null) {
        // Tag 42 is (5 << 3) | 2. WriteMessage writes the submessage's length and then its bytes.
        // Tags are scoped per message, so 42 means something different here than in
        // ScanDeviceConfigResponse.
        output.WriteRawTag(42);
        output.WriteMessage(ImgSizeMsg);
      }
      if (Value != 0) {
        // Tag 48 is (6 << 3) | 0, a varint uint32.
        output.WriteRawTag(48);
        output.WriteUInt32(Value);
      }
      repeatedUInt32Value_.WriteTo(output, _repeated_repeatedUInt32Value_codec);
      if (DoubleValue != 0D) {
        // Tag 65 is (8 << 3) | 1, a fixed 64-bit double.
        output.WriteRawTag(65);
        output.WriteDouble(DoubleValue);
      }
      repeatedDoubleValue_.WriteTo(output, _repeated_repeatedDoubleValue_codec);
      if (aOIParametersMsg_ != null) {
        // Tags 82 and 90 below are fields 10 and 11 shifted left by 3 with wire type 2, both
        // length-delimited submessages.
        output.WriteRawTag(82);
        output.WriteMessage(AOIParametersMsg);
      }
      if (aOISettingsMsg_ != null) {
        output.WriteRawTag(90);
        output.WriteMessage(AOISettingsMsg);
      }
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      int size = 0;
      if (Getorset != global::WLIRemote.CameraConfigRequest.Types.GetOrSet.Get) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) Getorset);
      }
      if (TypeOfValue != global::WLIRemote.CameraConfigRequest.Types.ValueType.ImgSize) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
      }
      if (imgSizeMsg_ != null) {
        // ComputeMessageSize counts the nested message's length prefix and its own CalculateSize.
        // An empty ImgSize therefore costs 2 bytes: the tag and a zero length.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ImgSizeMsg);
      }
      if (Value != 0) {
        // A uint32 is a varint: 1 costs 1 + 1 bytes, and 300 costs 1 + 2.
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(Value);
      }
      size += repeatedUInt32Value_.CalculateSize(_repeated_repeatedUInt32Value_codec);
      if (DoubleValue != 0D) {
        size += 1 + 8;
      }
      size += repeatedDoubleValue_.CalculateSize(_repeated_repeatedDoubleValue_codec);
      if (aOIParametersMsg_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(AOIParametersMsg);
      }
      if (aOISettingsMsg_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(AOISettingsMsg);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(CameraConfigRequest other) {
      if (other == null) {
        return;
      }
      if (other.Getorset != global::WLIRemote.CameraConfigRequest.Types.GetOrSet.Get) {
        Getorset = other.Getorset;
      }
      if (other.TypeOfValue != global::WLIRemote.CameraConfigRequest.Types.ValueType.ImgSize) {
        TypeOfValue = other.TypeOfValue;
      }
      // When other has a submessage, it is merged into this one's, so fields of the existing
      // ImgSize that other leaves at default are kept. An empty ImgSize is created first if this
      // side has none.
      if (other.imgSizeMsg_ != null) {
        if (imgSizeMsg_ == null) {
          ImgSizeMsg = new global::WLIRemote.ImgSize();
        }
        ImgSizeMsg.MergeFrom(other.ImgSizeMsg);
      }
      if (other.Value != 0) {
        Value = other.Value;
      }
      // Both lists are appended to, never replaced.
      repeatedUInt32Value_.Add(other.repeatedUInt32Value_);
      if (other.DoubleValue != 0D) {
        DoubleValue = other.DoubleValue;
      }
      repeatedDoubleValue_.Add(other.repeatedDoubleValue_);
      if (other.aOIParametersMsg_ != null) {
        if (aOIParametersMsg_ == null) {
          AOIParametersMsg = new global::WLIRemote.AOIParameters();
        }
        AOIParametersMsg.MergeFrom(other.AOIParametersMsg);
      }
      if (other.aOISettingsMsg_ != null) {
        if (aOISettingsMsg_ == null) {
          AOISettingsMsg = new global::WLIRemote.AOISettings();
        }
        AOISettingsMsg.MergeFrom(other.AOISettingsMsg);
      }
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 24: {
            getorset_ = (global::WLIRemote.CameraConfigRequest.Types.GetOrSet) input.ReadEnum();
            break;
          }
          case 32: {
            typeOfValue_ = (global::WLIRemote.CameraConfigRequest.Types.ValueType) input.ReadEnum();
            break;
          }
          case 42: {
            // A repeated occurrence of field 5 in the input merges into the same ImgSize instead
            // of replacing it, following protobuf's rule for embedded messages.
            if (imgSizeMsg_ == null) {
              ImgSizeMsg = new global::WLIRemote.ImgSize();
            }
            input.ReadMessage(ImgSizeMsg);
            break;
          }
          case 48: {
            Value = input.ReadUInt32();
            break;
          }
          // Tag 58 is the packed form; tag 56 = (7 << 3) | 0 is one unpacked varint. Either can
          // appear, and both add to the same list.
          case 58:
          case 56: {
            repeatedUInt32Value_.AddEntriesFrom(input, _repeated_repeatedUInt32Value_codec);
            break;
          }
          case 65: {
            DoubleValue = input.ReadDouble();
            break;
          }
          // Tag 74 is packed; tag 73 = (9 << 3) | 1 is a single unpacked double.
          case 74:
          case 73: {
            repeatedDoubleValue_.AddEntriesFrom(input, _repeated_repeatedDoubleValue_codec);
            break;
          }
          case 82: {
            // Creates the AOIParameters instance lazily on first sight, then merges each
            // occurrence into it.
            if (aOIParametersMsg_ == null) {
              AOIParametersMsg = new global::WLIRemote.AOIParameters();
            }
            input.ReadMessage(AOIParametersMsg);
            break;
          }
          case 90: {
            // Creates the AOISettings instance lazily on first sight, then merges each occurrence
            // into it.
            if (aOISettingsMsg_ == null) {
              AOISettingsMsg = new global::WLIRemote.AOISettings();
            }
            input.ReadMessage(AOISettingsMsg);
            break;
          }
        }
      }
    }

    /// <summary>
    /// Holds the enums nested under this message. The OriginalName attributes keep the schema
    /// spellings used in reflection and JSON output.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static class Types {
      /// <summary>
      /// Direction selector. Get, value 0, is the field default and is omitted from serialized
      /// output.
      /// </summary>
      public enum GetOrSet {
        [pbr::OriginalName("GET")] Get = 0,
        [pbr::OriginalName("SET")] Set = 1,
      }

      /// <summary>
      /// Chooses which quantity the request concerns. ImgSize, value 0, is the default and is never
      /// written. Values read from the wire outside 0 to 11 are still stored, because MergeFrom
      /// casts without checking.
      /// </summary>
      public enum ValueType {
        [pbr::OriginalName("IMG_SIZE")] ImgSize = 0,
        [pbr::OriginalName("BPP")] Bpp = 1,
        [pbr::OriginalName("GAIN")] Gain = 2,
        [pbr::OriginalName("GAIN_RANGE")] GainRange = 3,
        [pbr::OriginalName("EXPOSURE")] Exposure = 4,
        [pbr::OriginalName("EXPOSURE_RANGE")] ExposureRange = 5,
        [pbr::OriginalName("LIVE_IMAGE")] LiveImage = 6,
        [pbr::OriginalName("CLEAR_FRAME_BUFFER")] ClearFrameBuffer = 7,
        [pbr::OriginalName("FRAME_RATE_RANGE")] FrameRateRange = 8,
        [pbr::OriginalName("AOI_PARAMETER")] AoiParameter = 9,
        [pbr::OriginalName("AOI_SETTINGS")] AoiSettings = 10,
        [pbr::OriginalName("IMG_FULLSIZE")] ImgFullsize = 11,
      }

    }

  }
  #endregion
}
