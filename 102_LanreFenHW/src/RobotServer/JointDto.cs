#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.RobotServer {

#if OLD_JOINTDTO_SCHEMA // an older holder (protobuffers/schema/*.proto files not shipped); JointDtoReflection.cs is the one built
  /// <summary>Holder for reflection information generated from protobuffers/schema/JointDto.proto</summary>
  public static partial class JointDtoReflection {

    #region Descriptor
    /// <summary>File descriptor for protobuffers/schema/JointDto.proto</summary>
    public static pbr::FileDescriptor Descriptor {
      get { return descriptor; }
    }
    private static pbr::FileDescriptor descriptor;

    /// <summary>
    /// Builds the file descriptor once per process, on first use of this class. The dependency
    /// array must list every imported schema, or the joint type, axis and coupling field types
    /// cannot be resolved.
    /// </summary>
    static JointDtoReflection() {
      byte[] descriptorData = global::System.Convert.FromBase64String(
          string.Concat(
            "CiFwcm90b2J1ZmZlcnMvc2NoZW1hL0pvaW50RHRvLnByb3RvGhlwcm90b2J1",
            "ZmZlcnMvc2NoZW1hLnByb3RvGiBwcm90b2J1ZmZlcnMvc2NoZW1hL0F4aXMu",
            "cHJvdG8aJnByb3RvYnVmZmVycy9zY2hlbWEvQ291cGxpbmdEdG8ucHJvdG8a",
            "I3Byb3RvYnVmZmVycy9zY2hlbWEvSm9pbnRUeXBlLnByb3RvIuIFCghKb2lu",
            "dERUTxILCgJJZBgBIAEoCRIQCghJc0V4dGVybmFsGBMgASgIEgwKBE5hbWUY",
            "AiABKAkSHwoJSm9pbnRUeXBlGAMgASgOMgwuSm9pbnRUeXBlRFRPEg8KB01p",
            "bkxpbWl0GAQgASgBEg8KB01heExpbWl0GAUgASgBEhQKDE1heFZlbG9jaXR5",
            "GAYgASgBEhgKEE1heEFjY2VsZXJhdGlvbhgHIAEoARIYChBNYXhEZWNlbGVy",
            "YXRpb24YCCABKAESGwoTQ2FsaWJyYXRlR2VhclJhdGlvGAkgASgIEhUKC0dl",
            "YXJSYXRpbxgKIAEoARIRCglCYWNrbGFzaBgLIAEoARIZCghBeGlzVHlwZRgM",
            "IAEoDjIHLkF4aXNEVE8SEgoKWmVyb09mZnNldBgNIAEoARIdCglDb3VwbGlu",
            "Z3MYDiADKAsyCi5Db3VwbGluZ0RUTxIMCgRNYXNzGA8gASgBEhYKDk5vbWlu",
            "YWxNaW5MaW1pdBgQIAEoARIWCg5Ob21pbmFsTWF4TGltaXQYESABKAESFAoM",
            "VG9sZXJhbmNlGBIgASgCQjyqAjlIeEduLkhXLlJvYm90U2VydmVyLlByb3Rv",
            "Y29sQnVmZmVyLkRhdGFUcmFuc2Zlck9iamVjdHNiBnByb3RvMw=="));
      // The property names given here must match the public properties of JointDTO. Reflection and
      // JSON formatting find values through them, and IsExternal is listed last even though its
      // property sits elsewhere.
      descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
          new pbr::FileDescriptor[] { global::LanreFen.HW.RobotServer.SchemaReflection.Descriptor, global::LanreFen.HW.RobotServer.AxisReflection.Descriptor, global::LanreFen.HW.RobotServer.CouplingDtoReflection.Descriptor, global::LanreFen.HW.RobotServer.JointTypeReflection.Descriptor, },
          new pbr::GeneratedClrTypeInfo(null, new pbr::GeneratedClrTypeInfo[] {
            new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.JointDTO), global::LanreFen.HW.RobotServer.JointDTO.Parser, new[]{ "Id", "Name", "JointType", "MinLimit", "MaxLimit", "MaxVelocity", "MaxAcceleration", "MaxDeceleration", "CalibrateGearRatio", "GearRatio", "Backlash", "AxisType", "ZeroOffset", "Couplings", "Mass", "NominalMinLimit", "NominalMaxLimit", "Tolerance", "IsExternal" }, null, null, null)
          }));
    }
    #endregion

  }
#endif

  public sealed partial class JointDTO : pb::IMessage<JointDTO>, pb::IBufferMessage {
    /// <summary>
    /// Each parse starts from a fresh JointDTO built by this factory, so parsed messages never
    /// share state.
    /// </summary>
    private static readonly pb::MessageParser<JointDTO> _parser = new pb::MessageParser<JointDTO>(() => new JointDTO());
    /// <summary>
    /// Stays null until an unrecognized field is read or merged in. Writing, sizing and hashing all
    /// skip a null set.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<JointDTO> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      get { return global::LanreFen.HW.RobotServer.JointDtoReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public JointDTO() {
      // The hook runs for every instance, including copies, because the copy constructor chains to
      // this one.
      OnConstruction();
    }

    partial void OnConstruction();

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public JointDTO(JointDTO other) : this() {
      id_ = other.id_;
      name_ = other.name_;
      jointType_ = other.jointType_;
      minLimit_ = other.minLimit_;
      maxLimit_ = other.maxLimit_;
      maxVelocity_ = other.maxVelocity_;
      maxAcceleration_ = other.maxAcceleration_;
      maxDeceleration_ = other.maxDeceleration_;
      calibrateGearRatio_ = other.calibrateGearRatio_;
      gearRatio_ = other.gearRatio_;
      backlash_ = other.backlash_;
      axisType_ = other.axisType_;
      zeroOffset_ = other.zeroOffset_;
      couplings_ = other.couplings_.Clone();
      mass_ = other.mass_;
      nominalMinLimit_ = other.nominalMinLimit_;
      nominalMaxLimit_ = other.nominalMaxLimit_;
      tolerance_ = other.tolerance_;
      isExternal_ = other.isExternal_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public JointDTO Clone() {
      return new JointDTO(this);
    }

    /// <summary>Field number for the "Id" field.</summary>
    public const int IdFieldNumber = 1;
    private string id_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Id {
      get { return id_; }
      set {
        // Null is rejected here, so Id is never null. This is why the Length checks elsewhere need
        // no null test.
        id_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "Name" field.</summary>
    public const int NameFieldNumber = 2;
    private string name_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Name {
      get { return name_; }
      set {
        // Null is rejected here for the same reason as Id. The default is the empty string.
        name_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "JointType" field.</summary>
    public const int JointTypeFieldNumber = 3;
    private global::LanreFen.HW.RobotServer.JointType jointType_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.JointType JointType {
      get { return jointType_; }
      set {
        jointType_ = value;
      }
    }

    /// <summary>Field number for the "MinLimit" field.</summary>
    public const int MinLimitFieldNumber = 4;
    private double minLimit_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double MinLimit {
      get { return minLimit_; }
      set {
        minLimit_ = value;
      }
    }

    /// <summary>Field number for the "MaxLimit" field.</summary>
    public const int MaxLimitFieldNumber = 5;
    private double maxLimit_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double MaxLimit {
      get { return maxLimit_; }
      set {
        maxLimit_ = value;
      }
    }

    /// <summary>Field number for the "MaxVelocity" field.</summary>
    public const int MaxVelocityFieldNumber = 6;
    private double maxVelocity_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double MaxVelocity {
      get { return maxVelocity_; }
      set {
        maxVelocity_ = value;
      }
    }

    /// <summary>Field number for the "MaxAcceleration" field.</summary>
    public const int MaxAccelerationFieldNumber = 7;
    private double maxAcceleration_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double MaxAcceleration {
      get { return maxAcceleration_; }
      set {
        maxAcceleration_ = value;
      }
    }

    /// <summary>Field number for the "MaxDeceleration" field.</summary>
    public const int MaxDecelerationFieldNumber = 8;
    private double maxDeceleration_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double MaxDeceleration {
      get { return maxDeceleration_; }
      set {
        maxDeceleration_ = value;
      }
    }

    /// <summary>Field number for the "CalibrateGearRatio" field.</summary>
    public const int CalibrateGearRatioFieldNumber = 9;
    private bool calibrateGearRatio_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool CalibrateGearRatio {
      get { return calibrateGearRatio_; }
      set {
        calibrateGearRatio_ = value;
      }
    }

    /// <summary>Field number for the "GearRatio" field.</summary>
    public const int GearRatioFieldNumber = 10;
    private double gearRatio_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double GearRatio {
      get { return gearRatio_; }
      set {
        gearRatio_ = value;
      }
    }

    /// <summary>Field number for the "Backlash" field.</summary>
    public const int BacklashFieldNumber = 11;
    private double backlash_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double Backlash {
      get { return backlash_; }
      set {
        backlash_ = value;
      }
    }

    /// <summary>Field number for the "AxisType" field.</summary>
    public const int AxisTypeFieldNumber = 12;
    private global::LanreFen.HW.RobotServer.Axis axisType_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.Axis AxisType {
      get { return axisType_; }
      set {
        axisType_ = value;
      }
    }

    /// <summary>Field number for the "ZeroOffset" field.</summary>
    public const int ZeroOffsetFieldNumber = 13;
    private double zeroOffset_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double ZeroOffset {
      get { return zeroOffset_; }
      set {
        zeroOffset_ = value;
      }
    }

    /// <summary>Field number for the "Couplings" field.</summary>
    public const int CouplingsFieldNumber = 14;
    /// <summary>
    /// 114 is the full tag for field 14 with length-delimited wire type (14*8+2). It must match the
    /// case label used when parsing.
    /// </summary>
    private static readonly pb::FieldCodec<global::LanreFen.HW.RobotServer.CouplingDTO> _repeated_couplings_codec
        = pb::FieldCodec.ForMessage(114, global::LanreFen.HW.RobotServer.CouplingDTO.Parser);
    /// <summary>
    /// The list is readonly and has no setter. Callers change its contents, and Clone and MergeFrom
    /// rely on it never being null.
    /// </summary>
    private readonly pbc::RepeatedField<global::LanreFen.HW.RobotServer.CouplingDTO> couplings_ = new pbc::RepeatedField<global::LanreFen.HW.RobotServer.CouplingDTO>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<global::LanreFen.HW.RobotServer.CouplingDTO> Couplings {
      get { return couplings_; }
    }

    /// <summary>Field number for the "Mass" field.</summary>
    public const int MassFieldNumber = 15;
    private double mass_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double Mass {
      get { return mass_; }
      set {
        mass_ = value;
      }
    }

    /// <summary>Field number for the "NominalMinLimit" field.</summary>
    public const int NominalMinLimitFieldNumber = 16;
    private double nominalMinLimit_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double NominalMinLimit {
      get { return nominalMinLimit_; }
      set {
        nominalMinLimit_ = value;
      }
    }

    /// <summary>Field number for the "NominalMaxLimit" field.</summary>
    public const int NominalMaxLimitFieldNumber = 17;
    private double nominalMaxLimit_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double NominalMaxLimit {
      get { return nominalMaxLimit_; }
      set {
        nominalMaxLimit_ = value;
      }
    }

    /// <summary>Field number for the "Tolerance" field.</summary>
    public const int ToleranceFieldNumber = 18;
    /// <summary>
    /// Stored as a 32-bit float, unlike the other numeric limits, which are doubles. Precision is
    /// lower and the wire form takes 4 bytes.
    /// </summary>
    private float tolerance_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public float Tolerance {
      get { return tolerance_; }
      set {
        tolerance_ = value;
      }
    }

    /// <summary>Field number for the "IsExternal" field.</summary>
    public const int IsExternalFieldNumber = 19;
    private bool isExternal_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool IsExternal {
      get { return isExternal_; }
      set {
        isExternal_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as JointDTO);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(JointDTO other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (Id != other.Id) return false;
      if (Name != other.Name) return false;
      if (JointType != other.JointType) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(MinLimit, other.MinLimit)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(MaxLimit, other.MaxLimit)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(MaxVelocity, other.MaxVelocity)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(MaxAcceleration, other.MaxAcceleration)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(MaxDeceleration, other.MaxDeceleration)) return false;
      if (CalibrateGearRatio != other.CalibrateGearRatio) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(GearRatio, other.GearRatio)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(Backlash, other.Backlash)) return false;
      if (AxisType != other.AxisType) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(ZeroOffset, other.ZeroOffset)) return false;
      if(!couplings_.Equals(other.couplings_)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(Mass, other.Mass)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(NominalMinLimit, other.NominalMinLimit)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(NominalMaxLimit, other.NominalMaxLimit)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(Tolerance, other.Tolerance)) return false;
      if (IsExternal != other.IsExternal) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      int hash = 1;
      if (Id.Length != 0) hash ^= Id.GetHashCode();
      if (Name.Length != 0) hash ^= Name.GetHashCode();
      if (JointType != 0) hash ^= JointType.GetHashCode();
      if (MinLimit != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(MinLimit);
      if (MaxLimit != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(MaxLimit);
      if (MaxVelocity != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(MaxVelocity);
      if (MaxAcceleration != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(MaxAcceleration);
      if (MaxDeceleration != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(MaxDeceleration);
      if (CalibrateGearRatio != false) hash ^= CalibrateGearRatio.GetHashCode();
      if (GearRatio != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(GearRatio);
      if (Backlash != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(Backlash);
      if (AxisType != 0) hash ^= AxisType.GetHashCode();
      if (ZeroOffset != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(ZeroOffset);
      // The coupling list is always hashed, even when empty, and its hash depends on each
      // element's hash.
      hash ^= couplings_.GetHashCode();
      if (Mass != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(Mass);
      if (NominalMinLimit != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(NominalMinLimit);
      if (NominalMaxLimit != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(NominalMaxLimit);
      if (Tolerance != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(Tolerance);
      if (IsExternal != false) hash ^= IsExternal.GetHashCode();
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
      // Gives a JSON rendering meant for logs and debugging, not a format to parse back.
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
      // Serialization goes through InternalWriteTo via the buffer-based writer.
      output.WriteRawMessage(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      // Fields equal to their default (empty string, zero, false, the zero enum) are not written,
      // so a reader cannot tell "unset" from "set to default". Negative zero also compares equal
      // to 0 and is skipped, so it reads back as positive zero.
      if (Id.Length != 0) {
        output.WriteRawTag(10);
        output.WriteString(Id);
      }
      if (Name.Length != 0) {
        output.WriteRawTag(18);
        output.WriteString(Name);
      }
      if (JointType != 0) {
        output.WriteRawTag(24);
        output.WriteEnum((int) JointType);
      }
      if (MinLimit != 0D) {
        output.WriteRawTag(33);
        output.WriteDouble(MinLimit);
      }
      if (MaxLimit != 0D) {
        output.WriteRawTag(41);
        output.WriteDouble(MaxLimit);
      }
      if (MaxVelocity != 0D) {
        output.WriteRawTag(49);
        output.WriteDouble(MaxVelocity);
      }
      if (MaxAcceleration != 0D) {
        output.WriteRawTag(57);
        output.WriteDouble(MaxAcceleration);
      }
      if (MaxDeceleration != 0D) {
        output.WriteRawTag(65);
        output.WriteDouble(MaxDeceleration);
      }
      if (CalibrateGearRatio != false) {
        output.WriteRawTag(72);
        output.WriteBool(CalibrateGearRatio);
      }
      if (GearRatio != 0D) {
        output.WriteRawTag(81);
        output.WriteDouble(GearRatio);
      }
      if (Backlash != 0D) {
        output.WriteRawTag(89);
        output.WriteDouble(Backlash);
      }
      if (AxisType != 0) {
        output.WriteRawTag(96);
        output.WriteEnum((int) AxisType);
      }
      if (ZeroOffset != 0D) {
        output.WriteRawTag(105);
        output.WriteDouble(ZeroOffset);
      }
      // Each coupling is written with tag 114 (14*8+2, length-delimited). An empty list writes
      // nothing.
      couplings_.WriteTo(ref output, _repeated_couplings_codec);
      if (Mass != 0D) {
        output.WriteRawTag(121);
        output.WriteDouble(Mass);
      }
      if (NominalMinLimit != 0D) {
        // Must stay the two-byte form of tag 129 (16*8+1). Writing a single byte 129 would leave a
        // varint with its continuation bit set, and the stream would be misread.
        output.WriteRawTag(129, 1);
        output.WriteDouble(NominalMinLimit);
      }
      if (NominalMaxLimit != 0D) {
        output.WriteRawTag(137, 1);
        output.WriteDouble(NominalMaxLimit);
      }
      if (Tolerance != 0F) {
        output.WriteRawTag(149, 1);
        output.WriteFloat(Tolerance);
      }
      if (IsExternal != false) {
        output.WriteRawTag(152, 1);
        output.WriteBool(IsExternal);
      }
      // Unknown fields are written last, after all known fields, in the order they were read.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      // This must agree byte for byte with InternalWriteTo. A double adds 1 tag byte + 8, a float
      // adds 4, a bool adds 1. Fields numbered 16 to 19 add 2 tag bytes, so NominalMinLimit counts
      // 2+8 = 10.
      int size = 0;
      if (Id.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Id);
      }
      if (Name.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Name);
      }
      if (JointType != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) JointType);
      }
      if (MinLimit != 0D) {
        size += 1 + 8;
      }
      if (MaxLimit != 0D) {
        size += 1 + 8;
      }
      if (MaxVelocity != 0D) {
        size += 1 + 8;
      }
      if (MaxAcceleration != 0D) {
        size += 1 + 8;
      }
      if (MaxDeceleration != 0D) {
        size += 1 + 8;
      }
      if (CalibrateGearRatio != false) {
        size += 1 + 1;
      }
      if (GearRatio != 0D) {
        size += 1 + 8;
      }
      if (Backlash != 0D) {
        size += 1 + 8;
      }
      if (AxisType != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) AxisType);
      }
      if (ZeroOffset != 0D) {
        size += 1 + 8;
      }
      size += couplings_.CalculateSize(_repeated_couplings_codec);
      if (Mass != 0D) {
        size += 1 + 8;
      }
      if (NominalMinLimit != 0D) {
        size += 2 + 8;
      }
      if (NominalMaxLimit != 0D) {
        size += 2 + 8;
      }
      if (Tolerance != 0F) {
        size += 2 + 4;
      }
      if (IsExternal != false) {
        size += 2 + 1;
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(JointDTO other) {
      if (other == null) {
        return;
      }
      if (other.Id.Length != 0) {
        Id = other.Id;
      }
      if (other.Name.Length != 0) {
        Name = other.Name;
      }
      if (other.JointType != 0) {
        JointType = other.JointType;
      }
      if (other.MinLimit != 0D) {
        MinLimit = other.MinLimit;
      }
      if (other.MaxLimit != 0D) {
        MaxLimit = other.MaxLimit;
      }
      if (other.MaxVelocity != 0D) {
        MaxVelocity = other.MaxVelocity;
      }
      if (other.MaxAcceleration != 0D) {
        MaxAcceleration = other.MaxAcceleration;
      }
      if (other.MaxDeceleration != 0D) {
        MaxDeceleration = other.MaxDeceleration;
      }
      if (other.CalibrateGearRatio != false) {
        CalibrateGearRatio = other.CalibrateGearRatio;
      }
      if (other.GearRatio != 0D) {
        GearRatio = other.GearRatio;
      }
      if (other.Backlash != 0D) {
        Backlash = other.Backlash;
      }
      if (other.AxisType != 0) {
        AxisType = other.AxisType;
      }
      if (other.ZeroOffset != 0D) {
        ZeroOffset = other.ZeroOffset;
      }
      // Adds the same coupling instances that other holds, without copying them. Later changes to
      // those objects through either message show in both.
      couplings_.Add(other.couplings_);
      if (other.Mass != 0D) {
        Mass = other.Mass;
      }
      if (other.NominalMinLimit != 0D) {
        NominalMinLimit = other.NominalMinLimit;
      }
      if (other.NominalMaxLimit != 0D) {
        NominalMaxLimit = other.NominalMaxLimit;
      }
      if (other.Tolerance != 0F) {
        Tolerance = other.Tolerance;
      }
      if (other.IsExternal != false) {
        IsExternal = other.IsExternal;
      }
      // Combines the unknown fields of both messages. When both sides are null, the result stays
      // null.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      // Parsing goes through InternalMergeFrom. Values already set are kept unless the input
      // overrides them.
      input.ReadRawMessage(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      // A tag is (field number << 3) | wire type, and ReadTag returns zero only at the end of this
      // message's input. For example, MinLimit is field 4 with fixed64 wire type 1, so 4*8+1 = 33.
      while ((tag = input.ReadTag()) != 0) {
        switch(tag) {
          default:
            // Tags this version does not know, including a known field arriving with an unexpected
            // wire type, are kept rather than dropped. This lets a message pass through and be
            // written back out without losing data.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 10: {
            Id = input.ReadString();
            break;
          }
          case 18: {
            Name = input.ReadString();
            break;
          }
          case 24: {
            // The raw number is cast without a range check, so enum values this side does not
            // define survive as plain integers and are written back out unchanged.
            JointType = (global::LanreFen.HW.RobotServer.JointType) input.ReadEnum();
            break;
          }
          case 33: {
            MinLimit = input.ReadDouble();
            break;
          }
          case 41: {
            MaxLimit = input.ReadDouble();
            break;
          }
          case 49: {
            MaxVelocity = input.ReadDouble();
            break;
          }
          case 57: {
            MaxAcceleration = input.ReadDouble();
            break;
          }
          case 65: {
            MaxDeceleration = input.ReadDouble();
            break;
          }
          case 72: {
            CalibrateGearRatio = input.ReadBool();
            break;
          }
          case 81: {
            GearRatio = input.ReadDouble();
            break;
          }
          case 89: {
            Backlash = input.ReadDouble();
            break;
          }
          case 96: {
            AxisType = (global::LanreFen.HW.RobotServer.Axis) input.ReadEnum();
            break;
          }
          case 105: {
            ZeroOffset = input.ReadDouble();
            break;
          }
          case 114: {
            // Appends rather than replaces, so couplings from repeated occurrences of field 14, or
            // from several merged inputs, accumulate.
            couplings_.AddEntriesFrom(ref input, _repeated_couplings_codec);
            break;
          }
          case 121: {
            Mass = input.ReadDouble();
            break;
          }
          // Fields 16 and up need a two-byte varint tag. 16*8+1 = 129 fits in one byte as a
          // number, but it is encoded as the bytes 129, 1, which is why the writer uses two bytes
          // and the size count adds 2.
          case 129: {
            NominalMinLimit = input.ReadDouble();
            break;
          }
          case 137: {
            NominalMaxLimit = input.ReadDouble();
            break;
          }
          // Tolerance is a float (wire type 5, fixed32): 18*8+5 = 149. Reading it as a double
          // would consume the wrong number of bytes.
          case 149: {
            Tolerance = input.ReadFloat();
            break;
          }
          case 152: {
            IsExternal = input.ReadBool();
            break;
          }
        }
      }
    }

  }

}

#endregion Designer generated code
