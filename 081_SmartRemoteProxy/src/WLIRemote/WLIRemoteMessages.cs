/*
 * Defines three protobuf message classes for reading or changing settings remotely: a request and
 * matching response for objective (lens) values, and a request for scanning-device Z values. Each
 * class writes itself with WriteTo, reports its encoded length with CalculateSize, and is parsed
 * through its static Parser, which creates an empty instance and fills it with
 * MergeFrom(CodedInputStream). All three follow proto3 rules: a field holding its default (zero,
 * false, empty string, or the enum's zero member) is not written, hashed or merged, so on the wire
 * it cannot be told apart from an unset field. Tags the class does not recognise are kept in
 * _unknownFields and written back out, so a relayed message keeps fields it cannot read.
 * ObjectiveConfigResponse reuses the request's ValueType enum to say which value it carries.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {
#region Messages
/// <summary>
///format for getting or setting the current objective config
/// </summary>
public sealed class ObjectiveConfigRequest : pb::IMessage<ObjectiveConfigRequest> {
  /// <summary>
  /// One shared parser per class; its factory returns a new empty message each time, so parsed
  /// messages never share state.
  /// </summary>
  private static readonly pb::MessageParser<ObjectiveConfigRequest> _parser = new pb::MessageParser<ObjectiveConfigRequest>(() => new ObjectiveConfigRequest());
  /// <summary>
  /// Holds fields read from input whose tags this class does not handle. It stays null until one
  /// arrives, which is why each use either checks for null or goes through an UnknownFieldSet
  /// helper that takes null.
  /// </summary>
  private pb::UnknownFieldSet _unknownFields;

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pb::MessageParser<ObjectiveConfigRequest> Parser { get { return _parser; } }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pbr::MessageDescriptor Descriptor {
    // Index 6 is this message's position among the top-level messages in the reflection
    // descriptor. If that list were reordered without updating these indexes, this class would
    // report another message's descriptor.
    get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[6]; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  pbr::MessageDescriptor pb::IMessage.Descriptor {
    get { return Descriptor; }
  }

  #region Nested types
  /// <summary>Nested types declared in this file</summary>
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static class Types {    
    /// <summary>
    /// Get is zero, the proto3 default, so a request that never sets this reads as Get and Get is
    /// never put on the wire.
    /// </summary>
    public enum GetOrSet {
      [pbr::OriginalName("GET")] Get = 0,
      [pbr::OriginalName("SET")] Set = 1,
    }

    /// <summary>
    /// The numbers are wire values, not positions. No member is declared for 2, yet casting an
    /// incoming 2 still stores it as a ValueType that matches none of the names below.
    /// </summary>
    public enum ValueType {
      [pbr::OriginalName("LENSNUMBER")] Lensnumber = 0,
      [pbr::OriginalName("SELECTLENS")] Selectlens = 1,
      [pbr::OriginalName("LENSID")] Lensid = 3,
      [pbr::OriginalName("LENSNAME")] Lensname = 4,
      [pbr::OriginalName("XRESOLUTION")] Xresolution = 5,
      [pbr::OriginalName("YRESOLUTION")] Yresolution = 6,
      [pbr::OriginalName("SPECIFIC_XRESOLUTION")] SpecificXresolution = 7,
      [pbr::OriginalName("SPECIFIC_YRESOLUTION")] SpecificYresolution = 8,
      [pbr::OriginalName("CALIBRATION_SCALE_VAL")] CalibrationScaleVal = 9,
    }

  }
  #endregion

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ObjectiveConfigRequest() {
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ObjectiveConfigRequest(ObjectiveConfigRequest other) : this() {
    // Enums and numbers copy by value; only the unknown-field set needs an explicit Clone so that
    // changing the copy leaves the source untouched.
    getorset_ = other.getorset_;
    typeOfValue_ = other.typeOfValue_;
    value_ = other.value_;
    dValue_ = other.dValue_;
    intValue_ = other.intValue_;
    _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ObjectiveConfigRequest Clone() {
    return new ObjectiveConfigRequest(this);
  }

  /// <summary>Field number for the "Getorset" field.</summary>
  public const int GetorsetFieldNumber = 1;
  private global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet getorset_ = global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet Getorset {
    get { return getorset_; }
    set {
      getorset_ = value;
    }
  }

  /// <summary>Field number for the "TypeOfValue" field.</summary>
  public const int TypeOfValueFieldNumber = 2;
  /// <summary>
  /// Picks which lens setting the request is about. Value, DValue and IntValue are all carried
  /// whatever is picked; nothing here ties one of them to a given choice.
  /// </summary>
  private global::WLIRemote.ObjectiveConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ObjectiveConfigRequest.Types.ValueType TypeOfValue {
    get { return typeOfValue_; }
    set {
      typeOfValue_ = value;
    }
  }

  /// <summary>Field number for the "Value" field.</summary>
  public const int ValueFieldNumber = 3;
  /// <summary>
  /// Sent as an unsigned varint. Zero is never written, so a receiver cannot tell zero from absent.
  /// </summary>
  private uint value_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public uint Value {
    get { return value_; }
    set {
      value_ = value;
    }
  }

  /// <summary>Field number for the "dValue" field.</summary>
  public const int DValueFieldNumber = 4;
  private double dValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double DValue {
    get { return dValue_; }
    set {
      dValue_ = value;
    }
  }

  /// <summary>Field number for the "intValue" field.</summary>
  public const int IntValueFieldNumber = 5;
  /// <summary>
  /// Sent as a varint. WriteInt32 sign-extends negative numbers, so a negative IntValue takes ten
  /// bytes on the wire.
  /// </summary>
  private int intValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int IntValue {
    get { return intValue_; }
    set {
      intValue_ = value;
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override bool Equals(object other) {
    // The `as` cast gives null for any other type, and the typed overload returns false for null,
    // so comparing with an unrelated object returns false instead of throwing.
    return Equals(other as ObjectiveConfigRequest);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool Equals(ObjectiveConfigRequest other) {
    if (ReferenceEquals(other, null)) {
      return false;
    }
    if (ReferenceEquals(other, this)) {
      return true;
    }
    if (Getorset != other.Getorset) return false;
    if (TypeOfValue != other.TypeOfValue) return false;
    if (Value != other.Value) return false;
    // Doubles are compared by bit pattern, so a NaN equals a NaN with the same bits and Equals
    // stays reflexive when DValue is NaN.
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DValue, other.DValue)) return false;
    if (IntValue != other.IntValue) return false;
    // Unknown fields count toward equality, so two messages with the same known fields differ if
    // only one of them carries extra fields from the sender.
    return Equals(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override int GetHashCode() {
    // Starts at 1 and XORs in only fields that differ from their default, so a message with every
    // field at default and no unknown fields hashes to 1. Equal messages get equal hashes because
    // Equals checks the same fields.
    int hash = 1;
    if (Getorset != global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get) hash ^= Getorset.GetHashCode();
    if (TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) hash ^= TypeOfValue.GetHashCode();
    if (Value != 0) hash ^= Value.GetHashCode();
    if (DValue != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DValue);
    if (IntValue != 0) hash ^= IntValue.GetHashCode();
    if (_unknownFields != null) {
      hash ^= _unknownFields.GetHashCode();
    }
    return hash;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override string ToString() {
    // Gives JSON text meant for logs and debugging, not for sending.
    return pb::JsonFormatter.ToDiagnosticString(this);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void WriteTo(pb::CodedOutputStream output) {
    // Each tag is the field number shifted left three bits plus the wire type: 8 is field 1
    // varint, 16 is field 2 varint, 24 is field 3 varint, 33 is field 4 fixed64 (32+1), and 40 is
    // field 5 varint. An all-default message writes zero bytes.
    if (Getorset != global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get) {
      output.WriteRawTag(8);
      output.WriteEnum((int) Getorset);
    }
    if (TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) {
      output.WriteRawTag(16);
      output.WriteEnum((int) TypeOfValue);
    }
    if (Value != 0) {
      output.WriteRawTag(24);
      output.WriteUInt32(Value);
    }
    if (DValue != 0D) {
      output.WriteRawTag(33);
      output.WriteDouble(DValue);
    }
    if (IntValue != 0) {
      output.WriteRawTag(40);
      output.WriteInt32(IntValue);
    }
    // Unknown fields go out last, after the known ones, so fields this class cannot read still
    // reach the next receiver.
    if (_unknownFields != null) {
      _unknownFields.WriteTo(output);
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int CalculateSize() {
    // Must match WriteTo field by field, because callers such as ToByteArray size their buffer
    // from this result before writing.
    int size = 0;
    if (Getorset != global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get) {
      // Each tag here fits in one byte because every field number is below 16. The enum then adds
      // its varint length, so Set (1) costs 1+1 = 2 bytes.
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) Getorset);
    }
    if (TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) {
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
    }
    if (Value != 0) {
      // For example, Value 300 needs two varint bytes, so it adds 1+2 = 3.
      size += 1 + pb::CodedOutputStream.ComputeUInt32Size(Value);
    }
    if (DValue != 0D) {
      // A double is always fixed64: one tag byte plus eight data bytes, whatever the value.
      size += 1 + 8;
    }
    if (IntValue != 0) {
      size += 1 + pb::CodedOutputStream.ComputeInt32Size(IntValue);
    }
    if (_unknownFields != null) {
      size += _unknownFields.CalculateSize();
    }
    return size;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(ObjectiveConfigRequest other) {
    // Merging null does nothing and raises no error.
    if (other == null) {
      return;
    }
    // Only values that differ from their default overwrite. Merging therefore never resets a field
    // to Get, Lensnumber or zero; to clear one, assign it directly.
    if (other.Getorset != global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get) {
      Getorset = other.Getorset;
    }
    if (other.TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) {
      TypeOfValue = other.TypeOfValue;
    }
    if (other.Value != 0) {
      Value = other.Value;
    }
    if (other.DValue != 0D) {
      DValue = other.DValue;
    }
    if (other.IntValue != 0) {
      IntValue = other.IntValue;
    }
    // Unknown fields from both messages are combined, not replaced.
    _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(pb::CodedInputStream input) {
    uint tag;
    // ReadTag returns 0 at the end of the input, which ends the loop. If a tag appears twice, the
    // later value overwrites the earlier one.
    while ((tag = input.ReadTag()) != 0) {
    switch(tag) {
        default:
          // Any tag not listed is stored as is and not read as a known field. This includes a
          // known field number that arrives with a different wire type.
          _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
          break;
        case 8: {
          // ReadEnum returns the raw int, and the cast keeps numbers that have no named member.
          Getorset = (global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet) input.ReadEnum();
          break;
        }
        case 16: {
          TypeOfValue = (global::WLIRemote.ObjectiveConfigRequest.Types.ValueType) input.ReadEnum();
          break;
        }
        case 24: {
          Value = input.ReadUInt32();
          break;
        }
        // 33 is field 4 in fixed64 form, the eight-byte little-endian layout a double always uses.
        case 33: {
          DValue = input.ReadDouble();
          break;
        }
        case 40: {
          IntValue = input.ReadInt32();
          break;
        }
      }
    }
  }

}

/// <summary>
///repsonse to an object config request, includes the requested value
/// </summary>
public sealed class ObjectiveConfigResponse : pb::IMessage<ObjectiveConfigResponse> {
  private static readonly pb::MessageParser<ObjectiveConfigResponse> _parser = new pb::MessageParser<ObjectiveConfigResponse>(() => new ObjectiveConfigResponse());
  private pb::UnknownFieldSet _unknownFields;

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pb::MessageParser<ObjectiveConfigResponse> Parser { get { return _parser; } }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pbr::MessageDescriptor Descriptor {
    // Index 7, directly after the request in the reflection descriptor's message list.
    get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[7]; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  pbr::MessageDescriptor pb::IMessage.Descriptor {
    get { return Descriptor; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ObjectiveConfigResponse() {
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ObjectiveConfigResponse(ObjectiveConfigResponse other) : this() {
    // Strings are immutable in .NET, so copying the reference still gives the copy a value of its
    // own.
    requestedValuesSet_ = other.requestedValuesSet_;
    typeOfValue_ = other.typeOfValue_;
    valueSet_ = other.valueSet_;
    sValueSet_ = other.sValueSet_;
    dValueSet_ = other.dValueSet_;
    _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ObjectiveConfigResponse Clone() {
    return new ObjectiveConfigResponse(this);
  }

  /// <summary>Field number for the "RequestedValuesSet" field.</summary>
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
  /// Uses the request's enum, so a reply can name the same kind of value that was asked for.
  /// Lensnumber is the default here too and is not written.
  /// </summary>
  private global::WLIRemote.ObjectiveConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ObjectiveConfigRequest.Types.ValueType TypeOfValue {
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

  /// <summary>Field number for the "sValueSet" field.</summary>
  public const int SValueSetFieldNumber = 4;
  /// <summary>
  /// Starts as "" rather than null. Together with the setter's check, this lets every member below
  /// read SValueSet.Length without testing for null.
  /// </summary>
  private string sValueSet_ = "";
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public string SValueSet {
    get { return sValueSet_; }
    set {
      // Assigning null throws ArgumentNullException; assign "" to clear the field.
      sValueSet_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
    }
  }

  /// <summary>Field number for the "dValueSet" field.</summary>
  public const int DValueSetFieldNumber = 5;
  private double dValueSet_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double DValueSet {
    get { return dValueSet_; }
    set {
      dValueSet_ = value;
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override bool Equals(object other) {
    return Equals(other as ObjectiveConfigResponse);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool Equals(ObjectiveConfigResponse other) {
    if (ReferenceEquals(other, null)) {
      return false;
    }
    if (ReferenceEquals(other, this)) {
      return true;
    }
    if (RequestedValuesSet != other.RequestedValuesSet) return false;
    if (TypeOfValue != other.TypeOfValue) return false;
    if (ValueSet != other.ValueSet) return false;
    // String == compares contents by ordinal, not by reference.
    if (SValueSet != other.SValueSet) return false;
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DValueSet, other.DValueSet)) return false;
    return Equals(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override int GetHashCode() {
    int hash = 1;
    // A false bool is the default and is left out of the hash, like every other default.
    if (RequestedValuesSet != false) hash ^= RequestedValuesSet.GetHashCode();
    if (TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) hash ^= TypeOfValue.GetHashCode();
    if (ValueSet != 0) hash ^= ValueSet.GetHashCode();
    if (SValueSet.Length != 0) hash ^= SValueSet.GetHashCode();
    if (DValueSet != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DValueSet);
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
    // Tags: 8 is field 1 as a varint bool, 16 is field 2, 24 is field 3, 34 is field 4
    // length-delimited (32+2), and 41 is field 5 fixed64 (40+1).
    if (RequestedValuesSet != false) {
      output.WriteRawTag(8);
      output.WriteBool(RequestedValuesSet);
    }
    if (TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) {
      output.WriteRawTag(16);
      output.WriteEnum((int) TypeOfValue);
    }
    if (ValueSet != 0) {
      output.WriteRawTag(24);
      output.WriteUInt32(ValueSet);
    }
    if (SValueSet.Length != 0) {
      output.WriteRawTag(34);
      output.WriteString(SValueSet);
    }
    if (DValueSet != 0D) {
      output.WriteRawTag(41);
      output.WriteDouble(DValueSet);
    }
    if (_unknownFields != null) {
      _unknownFields.WriteTo(output);
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int CalculateSize() {
    int size = 0;
    if (RequestedValuesSet != false) {
      // A true bool costs one tag byte plus one varint byte.
      size += 1 + 1;
    }
    if (TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) {
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
    }
    if (ValueSet != 0) {
      size += 1 + pb::CodedOutputStream.ComputeUInt32Size(ValueSet);
    }
    if (SValueSet.Length != 0) {
      // ComputeStringSize counts the UTF-8 bytes plus their length prefix. For example, "10x" adds
      // 1 tag + 1 length + 3 bytes = 5.
      size += 1 + pb::CodedOutputStream.ComputeStringSize(SValueSet);
    }
    if (DValueSet != 0D) {
      size += 1 + 8;
    }
    if (_unknownFields != null) {
      size += _unknownFields.CalculateSize();
    }
    return size;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(ObjectiveConfigResponse other) {
    if (other == null) {
      return;
    }
    // As in the request, only non-default values in other overwrite, so a false RequestedValuesSet
    // there leaves this one unchanged.
    if (other.RequestedValuesSet != false) {
      RequestedValuesSet = other.RequestedValuesSet;
    }
    if (other.TypeOfValue != global::WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber) {
      TypeOfValue = other.TypeOfValue;
    }
    if (other.ValueSet != 0) {
      ValueSet = other.ValueSet;
    }
    // An empty string in other never clears a non-empty SValueSet here.
    if (other.SValueSet.Length != 0) {
      SValueSet = other.SValueSet;
    }
    if (other.DValueSet != 0D) {
      DValueSet = other.DValueSet;
    }
    _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(pb::CodedInputStream input) {
    uint tag;
    while ((tag = input.ReadTag()) != 0) {
    switch(tag) {
        // Unrecognised tags are kept rather than dropped, as in the request parser.
        default:
          _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
          break;
        case 8: {
          RequestedValuesSet = input.ReadBool();
          break;
        }
        case 16: {
          TypeOfValue = (global::WLIRemote.ObjectiveConfigRequest.Types.ValueType) input.ReadEnum();
          break;
        }
        case 24: {
          ValueSet = input.ReadUInt32();
          break;
        }
        // Field 4, length-delimited; ReadString decodes the UTF-8 bytes that follow the length.
        case 34: {
          SValueSet = input.ReadString();
          break;
        }
        case 41: {
          DValueSet = input.ReadDouble();
          break;
        }
      }
    }
  }

}

/// <summary>
///format for getting or setting the current scanning device config
/// </summary>
public sealed class ScanDeviceConfigRequest : pb::IMessage<ScanDeviceConfigRequest> {
  private static readonly pb::MessageParser<ScanDeviceConfigRequest> _parser = new pb::MessageParser<ScanDeviceConfigRequest>(() => new ScanDeviceConfigRequest());
  private pb::UnknownFieldSet _unknownFields;

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pb::MessageParser<ScanDeviceConfigRequest> Parser { get { return _parser; } }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pbr::MessageDescriptor Descriptor {
    // Index 8, third of the three messages here in the reflection descriptor's order.
    get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[8]; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  pbr::MessageDescriptor pb::IMessage.Descriptor {
    get { return Descriptor; }
  }

  #region Nested types
  /// <summary>Nested types declared in this file</summary>
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static class Types {    
    public enum GetOrSet {
      [pbr::OriginalName("GET")] Get = 0,
      [pbr::OriginalName("SET")] Set = 1,
    }

    public enum ValueType {
      /// <summary>
      /// Zmin is zero and therefore the default; a request that asks about Zmin sends no
      /// TypeOfValue field at all.
      /// </summary>
      [pbr::OriginalName("ZMIN")] Zmin = 0,
      [pbr::OriginalName("ZMAX")] Zmax = 1,
      [pbr::OriginalName("ISZMINLOCKED")] Iszminlocked = 2,
      [pbr::OriginalName("ISZMAXLOCKED")] Iszmaxlocked = 3,
      [pbr::OriginalName("RESETZMIN")] Resetzmin = 4,
      [pbr::OriginalName("RESETZMAX")] Resetzmax = 5,
      [pbr::OriginalName("RESETZRANGE")] Resetzrange = 6,
      [pbr::OriginalName("ABSOLUTEZRANGEMIN")] Absolutezrangemin = 7,
      [pbr::OriginalName("ABSOLUTEZRANGEMAX")] Absolutezrangemax = 8,
      [pbr::OriginalName("CURRENT_ZPOSITION")] CurrentZposition = 9,
      [pbr::OriginalName("MOVE_TO_POSITION")] MoveToPosition = 10,
    }

  }
  #endregion

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ScanDeviceConfigRequest() {
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ScanDeviceConfigRequest(ScanDeviceConfigRequest other) : this() {
    getorset_ = other.getorset_;
    typeOfValue_ = other.typeOfValue_;
    dValue_ = other.dValue_;
    // The list is cloned so the copy owns its own RepeatedField; the doubles inside are plain
    // values.
    repeatedDoubleValue_ = other.repeatedDoubleValue_.Clone();
    bValue_ = other.bValue_;
    _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ScanDeviceConfigRequest Clone() {
    return new ScanDeviceConfigRequest(this);
  }

  /// <summary>Field number for the "Getorset" field.</summary>
  public const int GetorsetFieldNumber = 3;
  /// <summary>
  /// Field numbers in this message start at 3 and skip 5. A field 5 sent by a peer falls to the
  /// default case and is kept as an unknown field.
  /// </summary>
  private global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet getorset_ = global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet.Get;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet Getorset {
    get { return getorset_; }
    set {
      getorset_ = value;
    }
  }

  /// <summary>Field number for the "TypeOfValue" field.</summary>
  public const int TypeOfValueFieldNumber = 4;
  private global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType typeOfValue_ = global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Zmin;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType TypeOfValue {
    get { return typeOfValue_; }
    set {
      typeOfValue_ = value;
    }
  }

  /// <summary>Field number for the "DValue" field.</summary>
  public const int DValueFieldNumber = 6;
  private double dValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double DValue {
    get { return dValue_; }
    set {
      dValue_ = value;
    }
  }

  /// <summary>Field number for the "RepeatedDoubleValue" field.</summary>
  public const int RepeatedDoubleValueFieldNumber = 7;
  /// <summary>
  /// The codec is built with tag 58 (field 7, length-delimited), so the list is written packed: one
  /// tag, one length, then eight bytes per value.
  /// </summary>
  private static readonly pb::FieldCodec<double> _repeated_repeatedDoubleValue_codec
      = pb::FieldCodec.ForDouble(58);
  /// <summary>
  /// Read-only with no setter; callers change the contents through the RepeatedField itself, for
  /// example with Add or Clear.
  /// </summary>
  private readonly pbc::RepeatedField<double> repeatedDoubleValue_ = new pbc::RepeatedField<double>();
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public pbc::RepeatedField<double> RepeatedDoubleValue {
    get { return repeatedDoubleValue_; }
  }

  /// <summary>Field number for the "BValue" field.</summary>
  public const int BValueFieldNumber = 8;
  private bool bValue_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool BValue {
    get { return bValue_; }
    set {
      bValue_ = value;
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override bool Equals(object other) {
    return Equals(other as ScanDeviceConfigRequest);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool Equals(ScanDeviceConfigRequest other) {
    if (ReferenceEquals(other, null)) {
      return false;
    }
    if (ReferenceEquals(other, this)) {
      return true;
    }
    if (Getorset != other.Getorset) return false;
    if (TypeOfValue != other.TypeOfValue) return false;
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(DValue, other.DValue)) return false;
    // The lists must have the same count and equal elements in the same order.
    if(!repeatedDoubleValue_.Equals(other.repeatedDoubleValue_)) return false;
    if (BValue != other.BValue) return false;
    return Equals(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override int GetHashCode() {
    int hash = 1;
    if (Getorset != global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet.Get) hash ^= Getorset.GetHashCode();
    if (TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Zmin) hash ^= TypeOfValue.GetHashCode();
    if (DValue != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(DValue);
    // The list's hash is always mixed in, even when the list is empty.
    hash ^= repeatedDoubleValue_.GetHashCode();
    if (BValue != false) hash ^= BValue.GetHashCode();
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
    if (Getorset != global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet.Get) {
      output.WriteRawTag(24);
      output.WriteEnum((int) Getorset);
    }
    if (TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Zmin) {
      output.WriteRawTag(32);
      output.WriteEnum((int) TypeOfValue);
    }
    if (DValue != 0D) {
      // 49 is field 6 fixed64 (48+1).
      output.WriteRawTag(49);
      output.WriteDouble(DValue);
    }
    // Writes nothing for an empty list. Otherwise it writes one packed entry; for example, three
    // values cost 1 tag + 1 length byte + 24 data bytes = 26.
    repeatedDoubleValue_.WriteTo(output, _repeated_repeatedDoubleValue_codec);
    if (BValue != false) {
      // 64 is field 8 as a varint; only true is written.
      output.WriteRawTag(64);
      output.WriteBool(BValue);
    }
    if (_unknownFields != null) {
      _unknownFields.WriteTo(output);
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int CalculateSize() {
    int size = 0;
    if (Getorset != global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet.Get) {
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) Getorset);
    }
    if (TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Zmin) {
      size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
    }
    if (DValue != 0D) {
      size += 1 + 8;
    }
    // Mirrors the packed layout used in WriteTo, so an empty list adds 0 and three values add 26.
    size += repeatedDoubleValue_.CalculateSize(_repeated_repeatedDoubleValue_codec);
    if (BValue != false) {
      size += 1 + 1;
    }
    if (_unknownFields != null) {
      size += _unknownFields.CalculateSize();
    }
    return size;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(ScanDeviceConfigRequest other) {
    if (other == null) {
      return;
    }
    // Same overwrite rule as the other messages: defaults in other leave this request's values in
    // place.
    if (other.Getorset != global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet.Get) {
      Getorset = other.Getorset;
    }
    if (other.TypeOfValue != global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType.Zmin) {
      TypeOfValue = other.TypeOfValue;
    }
    if (other.DValue != 0D) {
      DValue = other.DValue;
    }
    // Appends rather than replaces, so merging two requests that each hold two values leaves four.
    repeatedDoubleValue_.Add(other.repeatedDoubleValue_);
    if (other.BValue != false) {
      BValue = other.BValue;
    }
    _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(pb::CodedInputStream input) {
    uint tag;
    while ((tag = input.ReadTag()) != 0) {
    switch(tag) {
        // Unknown tags are kept, including any field 5 or other number this message does not
        // declare.
        default:
          _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
          break;
        case 24: {
          Getorset = (global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet) input.ReadEnum();
          break;
        }
        case 32: {
          TypeOfValue = (global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType) input.ReadEnum();
          break;
        }
        case 49: {
          DValue = input.ReadDouble();
          break;
        }
        // Accepts both encodings of field 7: packed (58), and one fixed64 value per tag (57).
        // Either way the values are appended to the list, so repeated occurrences build up instead
        // of overwriting.
        case 58:
        case 57: {
          repeatedDoubleValue_.AddEntriesFrom(input, _repeated_repeatedDoubleValue_codec);
          break;
        }
        case 64: {
          BValue = input.ReadBool();
          break;
        }
      }
    }
  }

}

#endregion

}

#endregion Designer generated code
