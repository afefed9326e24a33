/*
 * Protocol Buffers message for a camera configuration response. It holds a flag, a value-type
 * enum, a uint and a double scalar, uint and double lists, and three nested messages.
 * MergeFrom(CodedInputStream) reads wire tags into fields. WriteTo and CalculateSize emit only
 * non-default fields, in field-number order, and must agree byte for byte. Clone copies deeply.
 * MergeFrom(other) overwrites scalars only with non-default values, appends lists and merges
 * nested messages recursively. Tags it does not recognise are kept in _unknownFields and written
 * back out.
 */
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;

namespace WLIRemote {

  #region Messages
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public sealed class CameraConfigResponse : pb::IMessage<CameraConfigResponse> {
    /// <summary>
    /// The shared parser builds a fresh empty instance through this factory for each parse, then
    /// fills it through MergeFrom(CodedInputStream).
    /// </summary>
    private static readonly pb::MessageParser<CameraConfigResponse> _parser = new pb::MessageParser<CameraConfigResponse>(() => new CameraConfigResponse());
    /// <summary>
    /// Stays null until an unrecognised tag is read or merged in; hashing, writing and sizing each
    /// skip it while null.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<CameraConfigResponse> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Looks the descriptor up by position in the generated file's message list, so this index
      // must match where the message sits in that list.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[15]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public CameraConfigResponse() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public CameraConfigResponse(CameraConfigResponse other) : this() {
      // Scalars and the enum are copied by value, lists are cloned, and nested messages are cloned
      // when present, so the copy and the source share no list or nested message.
      requestedValuesSet_ = other.requestedValuesSet_;
      typeOfValue_ = other.typeOfValue_;
      valueSet_ = other.valueSet_;
      repeatedUInt32Value_ = other.repeatedUInt32Value_.Clone();
      doubleValue_ = other.doubleValue_;
      repeatedDoubleValue_ = other.repeatedDoubleValue_.Clone();
      imgSizeMsg_ = other.imgSizeMsg_ != null ? other.imgSizeMsg_.Clone() : null;
      aOIParametersMsg_ = other.aOIParametersMsg_ != null ? other.aOIParametersMsg_.Clone() : null;
      aOISettingsMsg_ = other.aOISettingsMsg_ != null ? other.aOISettingsMsg_.Clone() : null;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public CameraConfigResponse Clone() {
      return new CameraConfigResponse(this);
    }

    /// <summary>Field number for the "requestedValuesSet" field.</summary>
    public const int RequestedValuesSetFieldNumber = 1;
    /// <summary>
    /// The default false is never written to the wire, so a reader cannot tell an explicit false
    /// from an absent field.
    /// </summary>
    private bool requestedValuesSet_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool RequestedValuesSet {
      get { return requestedValuesSet_; }
      set {
        requestedValuesSet_ = value;
      }
    }

    /// <summary>Field number for the "typeOfValue" field.</summary>
    public const int TypeOfValueFieldNumber = 4;
    /// <summary>
    /// Zero is the default; WriteTo skips it, so a zero value reads back as zero whether or not it
    /// was sent.
    /// </summary>
    private global::WLIRemote.CameraConfigRequest.Types.ValueType typeOfValue_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.CameraConfigRequest.Types.ValueType TypeOfValue {
      get { return typeOfValue_; }
      set {
        typeOfValue_ = value;
      }
    }

    /// <summary>Field number for the "valueSet" field.</summary>
    public const int ValueSetFieldNumber = 5;
    private uint valueSet_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public uint ValueSet {
      get { return valueSet_; }
      set {
        valueSet_ = value;
      }
    }

    /// <summary>Field number for the "repeatedUInt32Value" field.</summary>
    public const int RepeatedUInt32ValueFieldNumber = 6;
    /// <summary>
    /// Tag 50 is field 6 with wire type 2 ((6 &lt;&lt; 3) | 2), the packed, length-delimited form
    /// this codec writes.
    /// </summary>
    private static readonly pb::FieldCodec<uint> _repeated_repeatedUInt32Value_codec
        = pb::FieldCodec.ForUInt32(50);
    /// <summary>
    /// Readonly with a getter only: callers change the list in place, and MergeFrom appends to it
    /// rather than replacing it.
    /// </summary>
    private readonly pbc::RepeatedField<uint> repeatedUInt32Value_ = new pbc::RepeatedField<uint>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<uint> RepeatedUInt32Value {
      get { return repeatedUInt32Value_; }
    }

    /// <summary>Field number for the "doubleValue" field.</summary>
    public const int DoubleValueFieldNumber = 7;
    private double doubleValue_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double DoubleValue {
      get { return doubleValue_; }
      set {
        doubleValue_ = value;
      }
    }

    /// <summary>Field number for the "repeatedDoubleValue" field.</summary>
    public const int RepeatedDoubleValueFieldNumber = 8;
    /// <summary>
    /// Tag 66 is field 8 with wire type 2 ((8 &lt;&lt; 3) | 2), the packed form for the double
    /// list.
    /// </summary>
    private static readonly pb::FieldCodec<double> _repeated_repeatedDoubleValue_codec
        = pb::FieldCodec.ForDouble(66);
    private readonly pbc::RepeatedField<double> repeatedDoubleValue_ = new pbc::RepeatedField<double>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<double> RepeatedDoubleValue {
      get { return repeatedDoubleValue_; }
    }

    /// <summary>Field number for the "imgSizeMsg" field.</summary>
    public const int ImgSizeMsgFieldNumber = 9;
    /// <summary>
    /// Null means absent. Readers and MergeFrom create an instance on first use and merge into it
    /// afterwards.
    /// </summary>
    private global::WLIRemote.ImgSize imgSizeMsg_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.ImgSize ImgSizeMsg {
      get { return imgSizeMsg_; }
      set {
        imgSizeMsg_ = value;
      }
    }

    /// <summary>Field number for the "aOIParametersMsg" field.</summary>
    public const int AOIParametersMsgFieldNumber = 10;
    private global::WLIRemote.AOIParameters aOIParametersMsg_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.AOIParameters AOIParametersMsg {
      get { return aOIParametersMsg_; }
      set {
        aOIParametersMsg_ = value;
      }
    }

    /// <summary>Field number for the "aOISettingsMsg" field.</summary>
    public const int AOISettingsMsgFieldNumber = 11;
    private global::WLIRemote.AOISettings aOISettingsMsg_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.AOISettings AOISettingsMsg {
      get { return aOISettingsMsg_; }
      set {
        aOISettingsMsg_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as CameraConfigResponse);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(CameraConfigResponse other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // Fields are compared in declaration order, and the first difference returns false.
      if (RequestedValuesSet != other.RequestedValuesSet) return false;
      if (TypeOfValue != other.TypeOfValue) return false;
      if (ValueSet != other.ValueSet) return false;
      if(!repeatedUInt32Value_.Equals(other.repeatedUInt32Value_)) return false;
      // Compares bit patterns, so two NaNs with the same bits are equal while 0.0 and -0.0 are
      // not.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DoubleValue, other.DoubleValue)) return false;
      if(!repeatedDoubleValue_.Equals(other.repeatedDoubleValue_)) return false;
      if (!object.Equals(ImgSizeMsg, other.ImgSizeMsg)) return false;
      if (!object.Equals(AOIParametersMsg, other.AOIParametersMsg)) return false;
      if (!object.Equals(AOISettingsMsg, other.AOISettingsMsg)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Scalars and nested messages add to the hash only when set, while both lists always do.
      // Equal messages therefore hash alike.
      int hash = 1;
      if (RequestedValuesSet != false) hash ^= RequestedValuesSet.GetHashCode();
      if (TypeOfValue != 0) hash ^= TypeOfValue.GetHashCode();
      if (ValueSet != 0) hash ^= ValueSet.GetHashCode();
      hash ^= repeatedUInt32Value_.GetHashCode();
      if (DoubleValue != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DoubleValue);
      hash ^= repeatedDoubleValue_.GetHashCode();
      if (imgSizeMsg_ != null) hash ^= ImgSizeMsg.GetHashCode();
      if (aOIParametersMsg_ != null) hash ^= AOIParametersMsg.GetHashCode();
      if (aOISettingsMsg_ != null) hash ^= AOISettingsMsg.GetHashCode();
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
      // Produces JSON text for diagnostics, not bytes for the wire.
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
      if (RequestedValuesSet != false) {
        // 8 is (1 << 3) | 0: field 1 as a varint.
        output.WriteRawTag(8);
        output.WriteBool(RequestedValuesSet);
      }
      if (TypeOfValue != 0) {
        // 32 is (4 << 3) | 0: field 4 as a varint. The enum is written as its int value.
        output.WriteRawTag(32);
        output.WriteEnum((int) TypeOfValue);
      }
      if (ValueSet != 0) {
        // 40 is (5 << 3) | 0: field 5 as a varint.
        output.WriteRawTag(40);
        output.WriteUInt32(ValueSet);
      }
      // The codec writes the list in packed form under tag 50 and writes nothing when the list is
      // empty.
      repeatedUInt32Value_.WriteTo(output, _repeated_repeatedUInt32Value_codec);
      if (DoubleValue != 0D) {
        // 57 is (7 << 3) | 1: field 7 as a fixed 64-bit value.
        output.WriteRawTag(57);
        output.WriteDouble(DoubleValue);
      }
      repeatedDoubleValue_.WriteTo(output, _repeated_repeatedDoubleValue_codec);
      if (imgSizeMsg_ != null) {
        // 74 is (9 << 3) | 2: field 9, length-prefixed nested message. Tags 82 and 90 below follow
        // the same pattern for fields 10 and 11.
        output.WriteRawTag(74);
        output.WriteMessage(ImgSizeMsg);
      }
      if (aOIParametersMsg_ != null) {
        output.WriteRawTag(82);
        output.WriteMessage(AOIParametersMsg);
      }
      if (aOISettingsMsg_ != null) {
        output.WriteRawTag(90);
        output.WriteMessage(AOISettingsMsg);
      }
      // Unknown fields go last, after every known field, so data from other schema versions
      // survives a round trip.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      // Must mirror WriteTo exactly, field by field, or length prefixes computed from it will not
      // match the bytes written.
      int size = 0;
      if (RequestedValuesSet != false) {
        // One byte for tag 8 plus one byte for the bool varint.
        size += 1 + 1;
      }
      if (TypeOfValue != 0) {
        // One tag byte plus the varint length of the enum's int value.
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
      }
      if (ValueSet != 0) {
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(ValueSet);
      }
      size += repeatedUInt32Value_.CalculateSize(_repeated_repeatedUInt32Value_codec);
      if (DoubleValue != 0D) {
        // One byte for tag 57 plus eight bytes for the fixed-width double.
        size += 1 + 8;
      }
      size += repeatedDoubleValue_.CalculateSize(_repeated_repeatedDoubleValue_codec);
      if (imgSizeMsg_ != null) {
        // ComputeMessageSize counts the nested message's length prefix as well as its body. The
        // extra 1 is the tag byte.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ImgSizeMsg);
      }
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

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(CameraConfigResponse other) {
      // Merging from null leaves this message unchanged.
      if (other == null) {
        return;
      }
      // Scalars are copied only when the other side holds a non-default value, so a merge never
      // resets a set value back to its default.
      if (other.RequestedValuesSet != false) {
        RequestedValuesSet = other.RequestedValuesSet;
      }
      if (other.TypeOfValue != 0) {
        TypeOfValue = other.TypeOfValue;
      }
      if (other.ValueSet != 0) {
        ValueSet = other.ValueSet;
      }
      // Lists are concatenated: for example, [1, 2] merged with [3] becomes [1, 2, 3].
      repeatedUInt32Value_.Add(other.repeatedUInt32Value_);
      if (other.DoubleValue != 0D) {
        DoubleValue = other.DoubleValue;
      }
      repeatedDoubleValue_.Add(other.repeatedDoubleValue_);
      if (other.imgSizeMsg_ != null) {
        // An empty instance is created and merged into rather than the reference being assigned,
        // so this message never aliases the other's nested object.
        if (imgSizeMsg_ == null) {
          ImgSizeMsg = new global::WLIRemote.ImgSize();
        }
        ImgSizeMsg.MergeFrom(other.ImgSizeMsg);
      }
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
      // Combines both sets of unknown fields; the result stays null only when both are null.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // ReadTag returns 0 at the end of input, which ends the loop.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Any unlisted tag, including a known field number with an unexpected wire type, is
            // stored as an unknown field.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            RequestedValuesSet = input.ReadBool();
            break;
          }
          case 32: {
            // Assigns the backing field directly from the raw int, so enum numbers with no named
            // member are kept as they are.
            typeOfValue_ = (global::WLIRemote.CameraConfigRequest.Types.ValueType) input.ReadEnum();
            break;
          }
          case 40: {
            ValueSet = input.ReadUInt32();
            break;
          }
          // 50 is the packed form; 48 ((6 << 3) | 0) is a single unpacked varint. Both forms must
          // be accepted, and the codec reads either one.
          case 50:
          case 48: {
            repeatedUInt32Value_.AddEntriesFrom(input, _repeated_repeatedUInt32Value_codec);
            break;
          }
          case 57: {
            DoubleValue = input.ReadDouble();
            break;
          }
          // 66 is the packed form; 65 ((8 << 3) | 1) is a single fixed 64-bit element.
          case 66:
          case 65: {
            repeatedDoubleValue_.AddEntriesFrom(input, _repeated_repeatedDoubleValue_codec);
            break;
          }
          case 74: {
            // If the field appears more than once in the input, later occurrences merge into the
            // existing instance instead of replacing it.
            if (imgSizeMsg_ == null) {
              ImgSizeMsg = new global::WLIRemote.ImgSize();
            }
            input.ReadMessage(ImgSizeMsg);
            break;
          }
          case 82: {
            if (aOIParametersMsg_ == null) {
              AOIParametersMsg = new global::WLIRemote.AOIParameters();
            }
            input.ReadMessage(AOIParametersMsg);
            break;
          }
          case 90: {
            if (aOISettingsMsg_ == null) {
              AOISettingsMsg = new global::WLIRemote.AOISettings();
            }
            input.ReadMessage(AOISettingsMsg);
            break;
          }
        }
      }
    }
  }

  #endregion

}
