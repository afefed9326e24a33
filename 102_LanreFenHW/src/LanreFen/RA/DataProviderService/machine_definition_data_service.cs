/*
 * Holds the protobuf message for a machine definition and registers it with the protobuf runtime.
 * The reflection holder builds one file descriptor from embedded bytes plus four dependency
 * descriptors, and MachineDefinitionDTO.Descriptor reads its entry from that holder. Writing goes
 * through WriteTo and CalculateSize, which skip every field still at its default, while parsing
 * runs through InternalMergeFrom, dispatching on whole wire tags. Copying, merging, equality,
 * hashing, sizing and writing all walk the same nine fields, so a new field has to be added to
 * each of these methods together.
 */
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
#region Designer generated code
namespace LanreFen.RA.DataProviderService {

  /// <summary>Holder for reflection information generated from data/machine_definition_data_service.proto</summary>
  public static class MachineDefinitionDataServiceReflection {

    #region Descriptor
    /// <summary>File descriptor for data/machine_definition_data_service.proto</summary>
    public static pbr::FileDescriptor Descriptor {
      // Reading this property runs the static constructor first, so callers get the built
      // descriptor, not an unset one.
      get { return descriptor; }
    }
    private static pbr::FileDescriptor descriptor;

    /// <summary>
    /// Runs once, before the first access; reading the Descriptor of each dependency holder runs
    /// their static constructors first, so those descriptors exist before this one is linked to
    /// them.
    /// </summary>
    static MachineDefinitionDataServiceReflection() {
      // The joined text is base64 for the serialized file descriptor; it must stay intact, since
      // FromGeneratedCode parses these bytes into the descriptor.
      byte[] descriptorData = global::System.Convert.FromBase64String(
          string.Concat(
            "CipEYXRhL21hY2hpbmVfZGVmaW5pdGlvbl9kYXRhX3NlcnZpY2UucHJvdG8S",
            "BGRhdGEaD2NvbW1vbi9pZC5wcm90bxoUcm9ib3QvbGlua19kdG8ucHJvdG8a",
            "FnJvYm90L3JvYm90X3R5cGUucHJvdG8aEmNvbW1vbi9wb2ludC5wcm90byLt",
            "AQoUTWFjaGluZURlZmluaXRpb25EVE8SEgoCaWQYASABKAsyBi5ody5JZBIN",
            "CgVicmFuZBgCIAEoCRINCgVtb2RlbBgDIAEoCRIPCgdjYWRfdXJpGAQgASgJ",
            "EiQKCnJvYm90X3R5cGUYBSABKA4yEC5yb2JvdC5Sb2JvdFR5cGUSIQoJcm9v",
            "dF9saW5rGAYgASgLMg4ucm9ib3QuTGlua0RUTxIMCgRtYXNzGAcgASgBEiQK",
            "EWNlbnRlcl9vZl9ncmF2aXR5GAggASgLMgkuaHcuUG9pbnQSFQoNY29uZmln",
            "dXJhdGlvbhgJIAEoCUIeqgIbSHhHTi5SQS5EYXRhUHJvdmlkZXJTZXJ2aWNl",
            "YgZwcm90bzM="));
      // The CLR type list follows the descriptor's message order: index 0 pairs
      // MachineDefinitionDTO with its parser, and the name array maps each descriptor field, in
      // order, to a C# property, so each name must match a property on the type.
      descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
          new pbr::FileDescriptor[] { global::LanreFen.HW.Common.IdReflection.Descriptor, global::LanreFen.HW.RobotServer.LinkDtoReflection.Descriptor, global::LanreFen.HW.RobotServer.RobotTypeReflection.Descriptor, global::LanreFen.HW.Common.PointReflection.Descriptor, },
          new pbr::GeneratedClrTypeInfo(null, new pbr::GeneratedClrTypeInfo[] {
            new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.RA.DataProviderService.MachineDefinitionDTO), global::LanreFen.RA.DataProviderService.MachineDefinitionDTO.Parser, new[]{ "Id", "Brand", "Model", "CadUri", "RobotType", "RootLink", "Mass", "CenterOfGravity", "Configuration" }, null, null, null, null)
          }));
    }
    #endregion

  }
  #region Messages
  public sealed class MachineDefinitionDTO : pb::IMessage<MachineDefinitionDTO>
      , pb::IBufferMessage {
    /// <summary>
    /// One shared parser whose factory creates a fresh message for each parse, so separate parse
    /// results never share an instance.
    /// </summary>
    private static readonly pb::MessageParser<MachineDefinitionDTO> _parser = new pb::MessageParser<MachineDefinitionDTO>(() => new MachineDefinitionDTO());
    /// <summary>
    /// Null until an unrecognised tag is parsed or merged in; such fields are then kept and written
    /// back out, so tags this class does not know survive a parse-and-write round trip.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<MachineDefinitionDTO> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Index 0 matches the single message entry passed to GeneratedClrTypeInfo in the static
      // constructor.
      get { return global::LanreFen.RA.DataProviderService.MachineDefinitionDataServiceReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public MachineDefinitionDTO() {
    }

    /// <summary>
    /// Copy constructor behind Clone: the strings, the enum and the double are copied by value or
    /// share immutable references, while each non-null nested message is passed through its own
    /// Clone rather than shared by reference.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public MachineDefinitionDTO(MachineDefinitionDTO other) : this() {
      id_ = other.id_ != null ? other.id_.Clone() : null;
      brand_ = other.brand_;
      model_ = other.model_;
      cadUri_ = other.cadUri_;
      robotType_ = other.robotType_;
      rootLink_ = other.rootLink_ != null ? other.rootLink_.Clone() : null;
      mass_ = other.mass_;
      centerOfGravity_ = other.centerOfGravity_ != null ? other.centerOfGravity_.Clone() : null;
      configuration_ = other.configuration_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public MachineDefinitionDTO Clone() {
      return new MachineDefinitionDTO(this);
    }

    /// <summary>Field number for the "id" field.</summary>
    public const int IdFieldNumber = 1;
    /// <summary>
    /// A null Id means the field is absent, so it is left out of the output, the size and the hash.
    /// </summary>
    private global::LanreFen.HW.Common.Id id_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Id Id {
      get { return id_; }
      set {
        id_ = value;
      }
    }

    /// <summary>Field number for the "brand" field.</summary>
    public const int BrandFieldNumber = 2;
    private string brand_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Brand {
      get { return brand_; }
      set {
        // Null is rejected here with an exception; the empty string is the default and is treated
        // as not set, so it is not written.
        brand_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "model" field.</summary>
    public const int ModelFieldNumber = 3;
    private string model_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Model {
      get { return model_; }
      set {
        model_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "cad_uri" field.</summary>
    public const int CadUriFieldNumber = 4;
    private string cadUri_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string CadUri {
      get { return cadUri_; }
      set {
        cadUri_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "robot_type" field.</summary>
    public const int RobotTypeFieldNumber = 5;
    /// <summary>
    /// Zero is the enum default; a RobotType of 0 is not serialized and reads back as 0.
    /// </summary>
    private global::LanreFen.HW.RobotServer.RobotType robotType_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.RobotType RobotType {
      get { return robotType_; }
      set {
        robotType_ = value;
      }
    }

    /// <summary>Field number for the "root_link" field.</summary>
    public const int RootLinkFieldNumber = 6;
    private global::LanreFen.HW.RobotServer.LinkDTO rootLink_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.LinkDTO RootLink {
      get { return rootLink_; }
      set {
        rootLink_ = value;
      }
    }

    /// <summary>Field number for the "mass" field.</summary>
    public const int MassFieldNumber = 7;
    /// <summary>
    /// Zero is the default for Mass, so a mass of 0 is omitted on write and reads back as 0.
    /// </summary>
    private double mass_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double Mass {
      get { return mass_; }
      set {
        mass_ = value;
      }
    }

    /// <summary>Field number for the "center_of_gravity" field.</summary>
    public const int CenterOfGravityFieldNumber = 8;
    private global::LanreFen.HW.Common.Point centerOfGravity_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Point CenterOfGravity {
      get { return centerOfGravity_; }
      set {
        centerOfGravity_ = value;
      }
    }

    /// <summary>Field number for the "configuration" field.</summary>
    public const int ConfigurationFieldNumber = 9;
    private string configuration_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Configuration {
      get { return configuration_; }
      set {
        configuration_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as MachineDefinitionDTO);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(MachineDefinitionDTO other) {
      // Null and self checks come first; then fields are compared in field-number order, nested
      // messages through object.Equals so two nulls match, and unknown fields last, so messages
      // that differ only in unrecognised data are unequal.
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (!object.Equals(Id, other.Id)) return false;
      if (Brand != other.Brand) return false;
      if (Model != other.Model) return false;
      if (CadUri != other.CadUri) return false;
      if (RobotType != other.RobotType) return false;
      if (!object.Equals(RootLink, other.RootLink)) return false;
      // Compares the doubles by bit pattern rather than with ==, so a NaN equals an identical NaN,
      // while 0.0 and -0.0 count as different.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(Mass, other.Mass)) return false;
      if (!object.Equals(CenterOfGravity, other.CenterOfGravity)) return false;
      if (Configuration != other.Configuration) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Starts at 1 and XORs in the hash of each field that is not at its default, using the same
      // checks as InternalWriteTo, so a default field adds nothing to the result.
      int hash = 1;
      if (id_ != null) hash ^= Id.GetHashCode();
      if (Brand.Length != 0) hash ^= Brand.GetHashCode();
      if (Model.Length != 0) hash ^= Model.GetHashCode();
      if (CadUri.Length != 0) hash ^= CadUri.GetHashCode();
      if (RobotType != 0) hash ^= RobotType.GetHashCode();
      if (rootLink_ != null) hash ^= RootLink.GetHashCode();
      if (Mass != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(Mass);
      if (centerOfGravity_ != null) hash ^= CenterOfGravity.GetHashCode();
      if (Configuration.Length != 0) hash ^= Configuration.GetHashCode();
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
      // Hands the message to the stream, which calls back into InternalWriteTo below through
      // IBufferMessage.
      output.WriteRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      if (id_ != null) {
        // Each raw tag is the field number shifted left three bits plus the wire type: field 1
        // with wire type 2 (length-delimited) gives 1*8+2 = 10, and WriteMessage then writes the
        // nested length and body.
        output.WriteRawTag(10);
        output.WriteMessage(Id);
      }
      if (Brand.Length != 0) {
        output.WriteRawTag(18);
        output.WriteString(Brand);
      }
      if (Model.Length != 0) {
        output.WriteRawTag(26);
        output.WriteString(Model);
      }
      if (CadUri.Length != 0) {
        output.WriteRawTag(34);
        output.WriteString(CadUri);
      }
      if (RobotType != 0) {
        // Field 5 with wire type 0 (varint) gives 5*8+0 = 40; the enum is written as its int
        // value.
        output.WriteRawTag(40);
        output.WriteEnum((int) RobotType);
      }
      if (rootLink_ != null) {
        output.WriteRawTag(50);
        output.WriteMessage(RootLink);
      }
      if (Mass != 0D) {
        // Field 7 with wire type 1 (fixed 64-bit) gives 7*8+1 = 57, followed by eight
        // little-endian bytes.
        output.WriteRawTag(57);
        output.WriteDouble(Mass);
      }
      if (centerOfGravity_ != null) {
        output.WriteRawTag(66);
        output.WriteMessage(CenterOfGravity);
      }
      if (Configuration.Length != 0) {
        output.WriteRawTag(74);
        output.WriteString(Configuration);
      }
      if (_unknownFields != null) {
        // Unknown fields go last, after the known fields in field-number order.
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      // The result must agree byte-for-byte with what InternalWriteTo writes, since the library
      // uses it to size output; each known field costs one tag byte because all nine tags are
      // below 128 and fit in a single varint byte.
      int size = 0;
      if (id_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(Id);
      }
      if (Brand.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Brand);
      }
      if (Model.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Model);
      }
      if (CadUri.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(CadUri);
      }
      if (RobotType != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) RobotType);
      }
      if (rootLink_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(RootLink);
      }
      if (Mass != 0D) {
        // A double always takes eight bytes, plus the one-byte tag 57.
        size += 1 + 8;
      }
      if (centerOfGravity_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(CenterOfGravity);
      }
      if (Configuration.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Configuration);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    /// <summary>
    /// Null input is ignored; non-default strings, enum and mass from other overwrite this
    /// message's values, while nested messages are merged into an existing instance or a new empty
    /// one, so a merge cannot set a string, RobotType or Mass back to its default.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(MachineDefinitionDTO other) {
      if (other == null) {
        return;
      }
      if (other.id_ != null) {
        if (id_ == null) {
          Id = new global::LanreFen.HW.Common.Id();
        }
        Id.MergeFrom(other.Id);
      }
      if (other.Brand.Length != 0) {
        Brand = other.Brand;
      }
      if (other.Model.Length != 0) {
        Model = other.Model;
      }
      if (other.CadUri.Length != 0) {
        CadUri = other.CadUri;
      }
      if (other.RobotType != 0) {
        RobotType = other.RobotType;
      }
      if (other.rootLink_ != null) {
        if (rootLink_ == null) {
          RootLink = new global::LanreFen.HW.RobotServer.LinkDTO();
        }
        RootLink.MergeFrom(other.RootLink);
      }
      if (other.Mass != 0D) {
        Mass = other.Mass;
      }
      if (other.centerOfGravity_ != null) {
        if (centerOfGravity_ == null) {
          CenterOfGravity = new global::LanreFen.HW.Common.Point();
        }
        CenterOfGravity.MergeFrom(other.CenterOfGravity);
      }
      if (other.Configuration.Length != 0) {
        Configuration = other.Configuration;
      }
      // Unknown fields from both messages are combined rather than one set replacing the other.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      // The stream calls back into InternalMergeFrom, so reading into a message that already holds
      // values merges the input into it instead of starting fresh.
      input.ReadRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      // ReadTag returns 0 at the end of the input, which ends the loop; each case matches a whole
      // tag, so a known field number arriving with another wire type falls to default and is kept
      // as unknown.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          // Any tag not listed below is stored in _unknownFields rather than dropped.
          default:
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 10: {
            // When a nested field appears more than once, the later occurrence is read into the
            // existing instance and merged, while a repeated string or scalar simply overwrites;
            // RootLink and CenterOfGravity follow the same rule.
            if (id_ == null) {
              Id = new global::LanreFen.HW.Common.Id();
            }
            input.ReadMessage(Id);
            break;
          }
          case 18: {
            Brand = input.ReadString();
            break;
          }
          case 26: {
            Model = input.ReadString();
            break;
          }
          case 34: {
            CadUri = input.ReadString();
            break;
          }
          case 40: {
            // The raw int is cast straight to the enum, so a number with no named RobotType member
            // is kept as that value rather than rejected.
            RobotType = (global::LanreFen.HW.RobotServer.RobotType) input.ReadEnum();
            break;
          }
          case 50: {
            if (rootLink_ == null) {
              RootLink = new global::LanreFen.HW.RobotServer.LinkDTO();
            }
            input.ReadMessage(RootLink);
            break;
          }
          case 57: {
            Mass = input.ReadDouble();
            break;
          }
          case 66: {
            if (centerOfGravity_ == null) {
              CenterOfGravity = new global::LanreFen.HW.Common.Point();
            }
            input.ReadMessage(CenterOfGravity);
            break;
          }
          case 74: {
            Configuration = input.ReadString();
            break;
          }
        }
      }
    }
  }

  #endregion

}

#endregion Designer generated code
