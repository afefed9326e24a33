/*
 * Holds the reply to a measurement-configuration request and converts it to and from the protobuf
 * wire format. The reply echoes the requested TypeOfValue, which uses the ValueType enum of
 * MeasurementConfigRequest. Results come back in scalar fields, in two repeated number lists and
 * in the nested ConfigMeasurment and ScanRangeSearchParameter messages. WriteTo and CalculateSize
 * visit the fields in the same order and skip the same defaults, so the computed size equals the
 * number of bytes written. Parsing goes through Parser or MergeFrom(CodedInputStream): tags fill
 * scalar fields, append to the lists, merge into the nested messages, and anything unrecognized is
 * kept in _unknownFields.
 */
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {
public sealed class MeasurementConfigResponse : pb::IMessage<MeasurementConfigResponse>
{
  /// <summary>
  /// Null until an unrecognized field is read or merged in; it is written back out after all known
  /// fields.
  /// </summary>
  private pb::UnknownFieldSet _unknownFields;

  private static readonly pb::MessageParser<MeasurementConfigResponse> _parser = new pb::MessageParser<MeasurementConfigResponse>(() => new MeasurementConfigResponse());
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pb::MessageParser<MeasurementConfigResponse> Parser { get { return _parser; } }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pbr::MessageDescriptor Descriptor {
    // Selects the descriptor by position 19 in the WLIRemote schema's message list; this must
    // match the message's place in that schema.
    get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[19]; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  pbr::MessageDescriptor pb::IMessage.Descriptor {
    get { return Descriptor; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public MeasurementConfigResponse() {
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public MeasurementConfigResponse(MeasurementConfigResponse other) : this() {
    // Makes a deep copy. Both lists are cloned and the nested messages are cloned when present, so
    // editing the copy's lists or nested messages does not change the original.
    requestedValuesSet_ = other.requestedValuesSet_;
    typeOfValue_ = other.typeOfValue_;
    valueSet_ = other.valueSet_;
    bValueSet_ = other.bValueSet_;
    repeatedIntValue_ = other.repeatedIntValue_.Clone();
    // Goes through the property with a cloned message, or null when the source has none, so an
    // absent nested message stays absent in the copy.
    ConfigMeasurementMsg = other.configMeasurementMsg_ != null ? other.ConfigMeasurementMsg.Clone() : null;
    zPosMultList_ = other.zPosMultList_.Clone();
    dValue_ = other.dValue_;
    ScanRangeSearchParameterMsg = other.scanRangeSearchParameterMsg_ != null ? other.ScanRangeSearchParameterMsg.Clone() : null;
    stringValue_ = other.stringValue_;
    intValue_ = other.intValue_;
    unsignedIntValue_ = other.unsignedIntValue_;
    doubleValue_ = other.doubleValue_;
    _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public MeasurementConfigResponse Clone() {
    return new MeasurementConfigResponse(this);
  }

  /// <summary>Field number for the "requestedValuesSet" field.</summary>
  public const int RequestedValuesSetFieldNumber = 1;
  private bool requestedValuesSet_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool RequestedValuesSet {
    get { return requestedValuesSet_; }
    set {
      requestedValuesSet_ = value;
    }
  }

  /// <summary>Field number for the "TypeOfValue" field.</summary>
  public const int TypeOfValueFieldNumber = 2;
  /// <summary>
  /// Defaults to Global from the request's enum; that value is never put on the wire, so a reader
  /// that receives no field 2 sees Global.
  /// </summary>
  private global::WLIRemote.MeasurementConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Global;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.MeasurementConfigRequest.Types.ValueType TypeOfValue {
    get { return typeOfValue_; }
    set {
      typeOfValue_ = value;
    }
  }

  /// <summary>Field number for the "ValueSet" field.</summary>
  public const int ValueSetFieldNumber = 3;
  private uint valueSet_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public uint ValueSet {
    get { return valueSet_; }
    set {
      valueSet_ = value;
    }
  }

  /// <summary>Field number for the "bValueSet" field.</summary>
  public const int BValueSetFieldNumber = 4;
  private bool bValueSet_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool BValueSet {
    get { return bValueSet_; }
    set {
      bValueSet_ = value;
    }
  }

  /// <summary>Field number for the "repeatedIntValue" field.</summary>
  public const int RepeatedIntValueFieldNumber = 5;
  /// <summary>
  /// The codec's tag 42 is field 5 with wire type 2 (5 &lt;&lt; 3 | 2), so the list is written
  /// packed: one tag, one length, then all the varint values.
  /// </summary>
  private static readonly pb::FieldCodec<int> _repeated_repeatedIntValue_codec
      = pb::FieldCodec.ForInt32(42);
  /// <summary>
  /// Readonly and exposed only through a getter, so callers change the contents but cannot swap the
  /// list; Clone and MergeFrom depend on it never being null.
  /// </summary>
  private readonly pbc::RepeatedField<int> repeatedIntValue_ = new pbc::RepeatedField<int>();
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public pbc::RepeatedField<int> RepeatedIntValue {
    get { return repeatedIntValue_; }
  }

  /// <summary>Field number for the "configMeasurementMsg" field.</summary>
  public const int ConfigMeasurementMsgFieldNumber = 6;
  /// <summary>
  /// Null means the nested message is absent; in that case it is neither written nor counted in the
  /// size.
  /// </summary>
  private global::WLIRemote.ConfigMeasurment configMeasurementMsg_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ConfigMeasurment ConfigMeasurementMsg {
    get { return configMeasurementMsg_; }
    set {
      configMeasurementMsg_ = value;
    }
  }

  /// <summary>Field number for the "ZPosMultList" field.</summary>
  public const int ZPosMultListFieldNumber = 7;
  /// <summary>
  /// Tag 58 is field 7 with wire type 2 (7 &lt;&lt; 3 | 2), so this list is also written packed.
  /// </summary>
  private static readonly pb::FieldCodec<uint> _repeated_zPosMultList_codec
      = pb::FieldCodec.ForUInt32(58);
  private readonly pbc::RepeatedField<uint> zPosMultList_ = new pbc::RepeatedField<uint>();
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public pbc::RepeatedField<uint> ZPosMultList {
    get { return zPosMultList_; }
  }

  /// <summary>Field number for the "dValue" field.</summary>
  public const int DValueFieldNumber = 8;
  private double dValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double DValue {
    get { return dValue_; }
    set {
      dValue_ = value;
    }
  }

  /// <summary>Field number for the "ScanRangeSearchParameterMsg" field.</summary>
  public const int ScanRangeSearchParameterMsgFieldNumber = 9;
  private global::WLIRemote.ScanRangeSearchParameter scanRangeSearchParameterMsg_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ScanRangeSearchParameter ScanRangeSearchParameterMsg {
    get { return scanRangeSearchParameterMsg_; }
    set {
      scanRangeSearchParameterMsg_ = value;
    }
  }

  /// <summary>Field number for the "StringValue" field.</summary>
  public const int StringValueFieldNumber = 10;
  /// <summary>
  /// Never null: it starts empty and the setter rejects null, so the Length tests in the methods
  /// below are safe.
  /// </summary>
  private string stringValue_ = "";
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public string StringValue {
    get { return stringValue_; }
    set {
      stringValue_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
    }
  }

  /// <summary>Field number for the "IntValue" field.</summary>
  public const int IntValueFieldNumber = 11;
  private int intValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int IntValue {
    get { return intValue_; }
    set {
      intValue_ = value;
    }
  }

  /// <summary>Field number for the "UnsignedIntValue" field.</summary>
  public const int UnsignedIntValueFieldNumber = 12;
  private uint unsignedIntValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public uint UnsignedIntValue {
    get { return unsignedIntValue_; }
    set {
      unsignedIntValue_ = value;
    }
  }

  /// <summary>Field number for the "DoubleValue" field.</summary>
  public const int DoubleValueFieldNumber = 13;
  private double doubleValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double DoubleValue {
    get { return doubleValue_; }
    set {
      doubleValue_ = value;
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override bool Equals(object other) {
    return Equals(other as MeasurementConfigResponse);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool Equals(MeasurementConfigResponse other) {
    if (ReferenceEquals(other, null)) {
      return false;
    }
    if (ReferenceEquals(other, this)) {
      return true;
    }
    if (RequestedValuesSet != other.RequestedValuesSet) return false;
    if (TypeOfValue != other.TypeOfValue) return false;
    if (ValueSet != other.ValueSet) return false;
    if (BValueSet != other.BValueSet) return false;
    // Compares the two lists element by element, in order.
    if(!repeatedIntValue_.Equals(other.repeatedIntValue_)) return false;
    if (!object.Equals(ConfigMeasurementMsg, other.ConfigMeasurementMsg)) return false;
    if(!zPosMultList_.Equals(other.zPosMultList_)) return false;
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DValue, other.DValue)) return false;
    if (!object.Equals(ScanRangeSearchParameterMsg, other.ScanRangeSearchParameterMsg)) return false;
    if (StringValue != other.StringValue) return false;
    if (IntValue != other.IntValue) return false;
    if (UnsignedIntValue != other.UnsignedIntValue) return false;
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DoubleValue, other.DoubleValue)) return false;
    return Equals(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override int GetHashCode() {
    // Starts at 1 and XORs in non-default scalars and present nested messages, while the two lists
    // are XORed in whether or not they hold any values.
    int hash = 1;
    if (RequestedValuesSet != false) hash ^= RequestedValuesSet.GetHashCode();
    if (TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Global) hash ^= TypeOfValue.GetHashCode();
    if (ValueSet != 0) hash ^= ValueSet.GetHashCode();
    if (BValueSet != false) hash ^= BValueSet.GetHashCode();
    hash ^= repeatedIntValue_.GetHashCode();
    if (configMeasurementMsg_ != null) hash ^= ConfigMeasurementMsg.GetHashCode();
    hash ^= zPosMultList_.GetHashCode();
    if (DValue != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DValue);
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

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override string ToString() {
    return pb::JsonFormatter.ToDiagnosticString(this);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void WriteTo(pb::CodedOutputStream output) {
    if (RequestedValuesSet != false) {
      output.WriteRawTag(8);
      // Tag 8 is field 1 as a varint (1 << 3 | 0), and a bool takes one byte.
      output.WriteBool(RequestedValuesSet);
    }
    if (TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Global) {
      output.WriteRawTag(16);
      output.WriteEnum((int) TypeOfValue);
    }
    if (ValueSet != 0) {
      output.WriteRawTag(24);
      output.WriteUInt32(ValueSet);
    }
    if (BValueSet != false) {
      output.WriteRawTag(32);
      output.WriteBool(BValueSet);
    }
    // Writes the whole list under the codec's packed tag 42; an empty list produces no bytes.
    repeatedIntValue_.WriteTo(output, _repeated_repeatedIntValue_codec);
    if (configMeasurementMsg_ != null) {
      // Tag 50 is field 6 with wire type 2 (6 << 3 | 2); WriteMessage writes the nested message's
      // length and then its bytes.
      output.WriteRawTag(50);
      output.WriteMessage(ConfigMeasurementMsg);
    }
    zPosMultList_.WriteTo(output, _repeated_zPosMultList_codec);
    if (DValue != 0D) {
      // Tag 65 is field 8 with wire type 1 (8 << 3 | 1), a fixed 64-bit value, so eight bytes
      // follow.
      output.WriteRawTag(65);
      output.WriteDouble(DValue);
    }
    if (scanRangeSearchParameterMsg_ != null) {
      output.WriteRawTag(74);
      output.WriteMessage(ScanRangeSearchParameterMsg);
    }
    if (StringValue.Length != 0) {
      output.WriteRawTag(82);
      output.WriteString(StringValue);
    }
    if (IntValue != 0) {
      // Tag 88 is field 11 as a varint (11 << 3 | 0). A negative int32 is sign-extended and takes
      // ten bytes.
      output.WriteRawTag(88);
      output.WriteInt32(IntValue);
    }
    if (UnsignedIntValue != 0) {
      output.WriteRawTag(96);
      output.WriteUInt32(UnsignedIntValue);
    }
    if (DoubleValue != 0D) {
      output.WriteRawTag(105);
      // Tag 105 is field 13 with wire type 1 (13 << 3 | 1), followed by the eight bytes of the
      // double.
      output.WriteDouble(DoubleValue);
    }
    if (_unknownFields != null) {
      _unknownFields.WriteTo(output);
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int CalculateSize() {
    int size = 0;
    if (RequestedValuesSet != false) {
      // One byte for the tag and one for the bool value.
      size += 1 + 1;
    }
    if (TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Global) {
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
    }
    if (ValueSet != 0) {
      size += 1 + pb::CodedOutputStream.ComputeUInt32Size(ValueSet);
    }
    if (BValueSet != false) {
      size += 1 + 1;
    }
    // The list's size already includes its tag, the length prefix and the packed values, so no
    // extra 1 is added for the tag here.
    size += repeatedIntValue_.CalculateSize(_repeated_repeatedIntValue_codec);
    if (configMeasurementMsg_ != null) {
      size += 1 + pb::CodedOutputStream.ComputeMessageSize(ConfigMeasurementMsg);
    }
    size += zPosMultList_.CalculateSize(_repeated_zPosMultList_codec);
    if (DValue != 0D) {
      // One tag byte plus the fixed eight bytes of a double, whatever its value.
      size += 1 + 8;
    }
    if (scanRangeSearchParameterMsg_ != null) {
      size += 1 + pb::CodedOutputStream.ComputeMessageSize(ScanRangeSearchParameterMsg);
    }
    if (StringValue.Length != 0) {
      size += 1 + pb::CodedOutputStream.ComputeStringSize(StringValue);
    }
    if (IntValue != 0) {
      // ComputeInt32Size covers the sign extension, so a negative IntValue counts ten bytes here,
      // matching what WriteInt32 writes.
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

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(MeasurementConfigResponse other) {
    // A null source is ignored. Scalars are taken only when the source holds a non-default value,
    // so a false or 0 in the source never clears a value already set here.
    if (other == null) {
      return;
    }
    if (other.RequestedValuesSet != false) {
      RequestedValuesSet = other.RequestedValuesSet;
    }
    if (other.TypeOfValue != global::WLIRemote.MeasurementConfigRequest.Types.ValueType.Global) {
      TypeOfValue = other.TypeOfValue;
    }
    if (other.ValueSet != 0) {
      ValueSet = other.ValueSet;
    }
    if (other.BValueSet != false) {
      BValueSet = other.BValueSet;
    }
    // Lists are appended to rather than replaced: merging [1, 2] into [3] gives [3, 1, 2].
    repeatedIntValue_.Add(other.repeatedIntValue_);
    if (other.configMeasurementMsg_ != null) {
      // An empty target is created first, so the source's nested message is merged field by field
      // into it instead of being shared by reference.
      if (configMeasurementMsg_ == null) {
        ConfigMeasurementMsg = new global::WLIRemote.ConfigMeasurment();
      }
      ConfigMeasurementMsg.MergeFrom(other.ConfigMeasurementMsg);
    }
    zPosMultList_.Add(other.zPosMultList_);
    if (other.DValue != 0D) {
      DValue = other.DValue;
    }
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
    _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(pb::CodedInputStream input) {
    uint tag;
    // ReadTag returns 0 at the end of the input, which ends the loop.
    while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
        default:
          // Unlisted tags are kept rather than rejected, so fields this code does not know are
          // preserved and written out again by WriteTo.
          _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
          break;
        case 8: {
          RequestedValuesSet = input.ReadBool();
          break;
        }
        case 16: {
          TypeOfValue = (global::WLIRemote.MeasurementConfigRequest.Types.ValueType) input.ReadEnum();
          break;
        }
        case 24: {
          ValueSet = input.ReadUInt32();
          break;
        }
        case 32: {
          BValueSet = input.ReadBool();
          break;
        }
        // Accepts both encodings of field 5: packed with tag 42 (wire type 2) and single values
        // with tag 40 (5 << 3 | 0). AddEntriesFrom appends every value it reads.
        case 42:
        case 40: {
          repeatedIntValue_.AddEntriesFrom(input, _repeated_repeatedIntValue_codec);
          break;
        }
        case 50: {
          // If field 6 appears more than once, each later occurrence merges into the existing
          // message instead of replacing it.
          if (configMeasurementMsg_ == null) {
            ConfigMeasurementMsg = new global::WLIRemote.ConfigMeasurment();
          }
          input.ReadMessage(ConfigMeasurementMsg);
          break;
        }
        // Same as field 5: tag 58 is the packed form and tag 56 (7 << 3 | 0) is a single varint;
        // both append to ZPosMultList.
        case 58:
        case 56: {
          zPosMultList_.AddEntriesFrom(input, _repeated_zPosMultList_codec);
          break;
        }
        case 65: {
          // Reads the eight bytes that follow tag 65 as a little-endian double.
          DValue = input.ReadDouble();
          break;
        }
        case 74: {
          if (scanRangeSearchParameterMsg_ == null) {
            ScanRangeSearchParameterMsg = new global::WLIRemote.ScanRangeSearchParameter();
          }
          input.ReadMessage(ScanRangeSearchParameterMsg);
          break;
        }
        case 82: {
          StringValue = input.ReadString();
          break;
        }
        case 88: {
          IntValue = input.ReadInt32();
          break;
        }
        case 96: {
          UnsignedIntValue = input.ReadUInt32();
          break;
        }
        case 105: {
          // Tag 105 carries an eight-byte double, read the same way as DValue.
          DoubleValue = input.ReadDouble();
          break;
        }
      }
    }
  }
}
}
