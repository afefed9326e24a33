/*
 * Holds one request to read or write a measurement-procedure setting and converts it to and from
 * the protobuf wire format. Getorset picks the operation and TypeOfValue picks how the procedure
 * is identified, while Value, NcharValue and SValue carry the payload. WriteTo and CalculateSize
 * test the same default values (GET, PROCEDURNUMBER, 0, empty string) and skip those fields, so
 * the two must stay in step or the computed size will not match the bytes written. Parsing goes
 * through Parser or MergeFrom(CodedInputStream), which handle each tag in turn and keep
 * unrecognized fields in _unknownFields so they are written back out on the next WriteTo.
 */
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {
public sealed class MeasProcedureConfigRequest : pb::IMessage<MeasProcedureConfigRequest>
{
  /// <summary>
  /// Stays null until a field with an unrecognized tag is read or merged in, which is why every use
  /// below either checks for null or goes through an UnknownFieldSet static helper.
  /// </summary>
  private pb::UnknownFieldSet _unknownFields;

  /// <summary>
  /// The factory supplies an empty instance for the parser to fill, so a parsed message starts from
  /// all defaults before any tag is applied.
  /// </summary>
  private static readonly pb::MessageParser<MeasProcedureConfigRequest> _parser = new pb::MessageParser<MeasProcedureConfigRequest>(() => new MeasProcedureConfigRequest());
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pb::MessageParser<MeasProcedureConfigRequest> Parser { get { return _parser; } }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pbr::MessageDescriptor Descriptor {
    // Picks this message's descriptor by its position, 20, in the message list of the WLIRemote
    // schema descriptor; the index has to match the message's place in that schema.
    get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[20]; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  pbr::MessageDescriptor pb::IMessage.Descriptor {
    get { return Descriptor; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public MeasProcedureConfigRequest() {
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public MeasProcedureConfigRequest(MeasProcedureConfigRequest other) : this() {
    // All copied fields are value types or immutable strings, so a plain field copy already gives
    // an independent message; only the unknown fields need an explicit clone.
    getorset_ = other.getorset_;
    typeOfValue_ = other.typeOfValue_;
    value_ = other.value_;
    ncharValue_ = other.ncharValue_;
    sValue_ = other.sValue_;
    _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public MeasProcedureConfigRequest Clone() {
    return new MeasProcedureConfigRequest(this);
  }

  #region Nested types
  /// <summary>Container for nested types declared in the MeasProcedureConfigRequest message type.</summary>
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static class Types {
    /// <summary>
    /// Get has the number 0, so it is the default and a GET request puts nothing for this field on
    /// the wire.
    /// </summary>
    public enum GetOrSet {
      [pbr::OriginalName("GET")] Get = 0,
      [pbr::OriginalName("SET")] Set = 1,
    }

    /// <summary>
    /// Procedurnumber is 0 and therefore the default; it is never written, and a reader that finds
    /// no field 2 sees this value.
    /// </summary>
    public enum ValueType {
      [pbr::OriginalName("PROCEDURNUMBER")] Procedurnumber = 0,
      [pbr::OriginalName("PROCEDURINDEX")] Procedurindex = 1,
      [pbr::OriginalName("PROCEDURNAME")] Procedurname = 2,
    }
  }
  #endregion

  /// <summary>Field number for the "getorset" field.</summary>
  public const int GetorsetFieldNumber = 1;
  private global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet getorset_ = global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet.Get;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet Getorset {
    get { return getorset_; }
    set {
      getorset_ = value;
    }
  }

  /// <summary>Field number for the "TypeOfValue" field.</summary>
  public const int TypeOfValueFieldNumber = 2;
  private global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType.Procedurnumber;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType TypeOfValue {
    get { return typeOfValue_; }
    set {
      typeOfValue_ = value;
    }
  }

  /// <summary>Field number for the "Value" field.</summary>
  public const int ValueFieldNumber = 3;
  private uint value_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public uint Value {
    get { return value_; }
    set {
      value_ = value;
    }
  }

  /// <summary>Field number for the "NcharValue" field.</summary>
  public const int NcharValueFieldNumber = 4;
  private uint ncharValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public uint NcharValue {
    get { return ncharValue_; }
    set {
      ncharValue_ = value;
    }
  }

  /// <summary>Field number for the "SValue" field.</summary>
  public const int SValueFieldNumber = 5;
  /// <summary>
  /// Starts as an empty string rather than null, and the setter throws ArgumentNullException on
  /// null, so the Length checks below can never hit a null reference.
  /// </summary>
  private string sValue_ = "";
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public string SValue {
    get { return sValue_; }
    set {
      sValue_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override bool Equals(object other) {
    return Equals(other as MeasProcedureConfigRequest);
  }

  /// <summary>
  /// Compares every field in turn and then the unknown fields; the static Equals on the last line
  /// treats two null unknown-field sets as equal.
  /// </summary>
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool Equals(MeasProcedureConfigRequest other) {
    if (ReferenceEquals(other, null)) {
      return false;
    }
    if (ReferenceEquals(other, this)) {
      return true;
    }
    if (Getorset != other.Getorset) return false;
    if (TypeOfValue != other.TypeOfValue) return false;
    if (Value != other.Value) return false;
    if (NcharValue != other.NcharValue) return false;
    if (SValue != other.SValue) return false;
    return Equals(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override int GetHashCode() {
    // Starts at 1 and XORs in only fields that differ from their defaults, so a message holding
    // only defaults and no unknown fields hashes to 1.
    int hash = 1;
    if (Getorset != global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet.Get) hash ^= Getorset.GetHashCode();
    if (TypeOfValue != global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType.Procedurnumber) hash ^= TypeOfValue.GetHashCode();
    if (Value != 0) hash ^= Value.GetHashCode();
    if (NcharValue != 0) hash ^= NcharValue.GetHashCode();
    if (SValue.Length != 0) hash ^= SValue.GetHashCode();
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
    if (Getorset != global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet.Get) {
      // Tag 8 is field 1 shifted left by three bits with wire type 0 (varint): 1 << 3 | 0 = 8.
      output.WriteRawTag(8);
      output.WriteEnum((int) Getorset);
    }
    if (TypeOfValue != global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType.Procedurnumber) {
      output.WriteRawTag(16);
      output.WriteEnum((int) TypeOfValue);
    }
    if (Value != 0) {
      output.WriteRawTag(24);
      output.WriteUInt32(Value);
    }
    if (NcharValue != 0) {
      output.WriteRawTag(32);
      output.WriteUInt32(NcharValue);
    }
    if (SValue.Length != 0) {
      // Tag 42 is field 5 with wire type 2 (length-delimited): 5 << 3 | 2 = 42, followed by the
      // UTF-8 byte length and the bytes.
      output.WriteRawTag(42);
      output.WriteString(SValue);
    }
    if (_unknownFields != null) {
      _unknownFields.WriteTo(output);
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int CalculateSize() {
    int size = 0;
    if (Getorset != global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet.Get) {
      // The leading 1 is the tag; every tag in this message is below 128, so each fits in a single
      // varint byte.
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) Getorset);
    }
    if (TypeOfValue != global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType.Procedurnumber) {
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
    }
    if (Value != 0) {
      size += 1 + pb::CodedOutputStream.ComputeUInt32Size(Value);
    }
    if (NcharValue != 0) {
      size += 1 + pb::CodedOutputStream.ComputeUInt32Size(NcharValue);
    }
    if (SValue.Length != 0) {
      size += 1 + pb::CodedOutputStream.ComputeStringSize(SValue);
    }
    if (_unknownFields != null) {
      size += _unknownFields.CalculateSize();
    }
    return size;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(MeasProcedureConfigRequest other) {
    // A null source is ignored. After that, only non-default values overwrite, so merging in a
    // message whose Value is 0 leaves the current Value untouched.
    if (other == null) {
      return;
    }
    if (other.Getorset != global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet.Get) {
      Getorset = other.Getorset;
    }
    if (other.TypeOfValue != global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType.Procedurnumber) {
      TypeOfValue = other.TypeOfValue;
    }
    if (other.Value != 0) {
      Value = other.Value;
    }
    if (other.NcharValue != 0) {
      NcharValue = other.NcharValue;
    }
    if (other.SValue.Length != 0) {
      SValue = other.SValue;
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
          // Any tag not listed below, including a known field sent with an unexpected wire type,
          // is stored as an unknown field instead of causing an error.
          _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
          break;
        case 8: {
          // The cast does not check the number, so an enum value this code does not list is kept
          // as that raw number.
          Getorset = (global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet) input.ReadEnum();
          break;
        }
        case 16: {
          TypeOfValue = (global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType) input.ReadEnum();
          break;
        }
        case 24: {
          Value = input.ReadUInt32();
          break;
        }
        case 32: {
          NcharValue = input.ReadUInt32();
          break;
        }
        case 42: {
          SValue = input.ReadString();
          break;
        }
      }
    }
  }
}
}
