/*
 * Defines a protobuf message for one link: id, name, mass, a centre-of-gravity point, an optional
 * joint, one of four offset kinds and one of two child kinds. A LinkChild is itself a LinkDTO, so
 * links nest into a chain. Writing runs WriteTo into InternalWriteTo, and CalculateSize counts the
 * bytes for exactly the same fields. Parsing runs MergeFrom(CodedInputStream) into
 * InternalMergeFrom, which dispatches on wire tags. Each oneof keeps its value in one object field
 * plus a case enum, so setting one member replaces any other member of the same oneof. Clone,
 * Equals, GetHashCode and both merges recurse into nested messages, including down the child
 * chain.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.RobotServer {
  public sealed class LinkDTO : pb::IMessage<LinkDTO>, pb::IBufferMessage {
    /// <summary>
    /// One shared parser for the type; its factory builds an empty LinkDTO that parsing then fills
    /// in.
    /// </summary>
    private static readonly pb::MessageParser<LinkDTO> _parser = new pb::MessageParser<LinkDTO>(() => new LinkDTO());
    /// <summary>
    /// Holds fields read under tags this type does not recognize. It stays null until one arrives,
    /// and is kept so those fields are written back out and take part in equality and hashing.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<LinkDTO> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Resolves to the first message type of the LinkDto file descriptor, so it depends on the
      // order of messages in LinkDtoReflection.
      get { return global::LanreFen.HW.RobotServer.LinkDtoReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public LinkDTO() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public LinkDTO(LinkDTO other) : this() {
      id_ = other.id_;
      name_ = other.name_;
      joint_ = other.joint_ != null ? other.joint_.Clone() : null;
      mass_ = other.mass_;
      centarOfGravity_ = other.centarOfGravity_ != null ? other.centarOfGravity_.Clone() : null;
      // Copying through the typed setters also sets offsetCase_; when the source case is None, no
      // branch runs and the copy stays None.
      switch (other.OffsetCase) {
        case OffsetOneofCase.DhModifiedOffset:
          DhModifiedOffset = other.DhModifiedOffset.Clone();
          break;
        case OffsetOneofCase.JointOffset:
          JointOffset = other.JointOffset.Clone();
          break;
        case OffsetOneofCase.ToolOffset:
          ToolOffset = other.ToolOffset.Clone();
          break;
        case OffsetOneofCase.TransformOffset:
          TransformOffset = other.TransformOffset.Clone();
          break;
      }

      // A LinkChild clone recurses down the whole chain of links nested below this one.
      switch (other.ChildCase) {
        case ChildOneofCase.LinkChild:
          LinkChild = other.LinkChild.Clone();
          break;
        case ChildOneofCase.FlangeChild:
          FlangeChild = other.FlangeChild.Clone();
          break;
      }

      // Unknown fields are copied too, so a clone re-serializes to the same bytes.
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public LinkDTO Clone() {
      return new LinkDTO(this);
    }

    /// <summary>Field number for the "id" field.</summary>
    public const int IdFieldNumber = 1;
    private string id_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Id {
      get { return id_; }
      set {
        // Null is rejected with an exception; the empty string is the unset default and is skipped
        // by write, size, hash and merge.
        id_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "name" field.</summary>
    public const int NameFieldNumber = 2;
    private string name_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Name {
      get { return name_; }
      set {
        name_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "dh_modified_offset" field.</summary>
    public const int DhModifiedOffsetFieldNumber = 3;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO DhModifiedOffset {
      // Returns null whenever another offset member, or none, is active, even though offset_ may
      // hold an object.
      get { return offsetCase_ == OffsetOneofCase.DhModifiedOffset ? (global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO) offset_ : null; }
      set {
        offset_ = value;
        // Assigning null clears the whole oneof, even when a different member was active. For
        // example, DhModifiedOffset = null while JointOffset is set leaves OffsetCase None and the
        // joint offset gone.
        offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.DhModifiedOffset;
      }
    }

    /// <summary>Field number for the "joint_offset" field.</summary>
    public const int JointOffsetFieldNumber = 4;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.JointOffsetDTO JointOffset {
      get { return offsetCase_ == OffsetOneofCase.JointOffset ? (global::LanreFen.HW.RobotServer.JointOffsetDTO) offset_ : null; }
      set {
        offset_ = value;
        offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.JointOffset;
      }
    }

    /// <summary>Field number for the "tool_offset" field.</summary>
    public const int ToolOffsetFieldNumber = 5;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.ToolOffsetDTO ToolOffset {
      get { return offsetCase_ == OffsetOneofCase.ToolOffset ? (global::LanreFen.HW.RobotServer.ToolOffsetDTO) offset_ : null; }
      set {
        offset_ = value;
        offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.ToolOffset;
      }
    }

    /// <summary>Field number for the "transform_offset" field.</summary>
    public const int TransformOffsetFieldNumber = 6;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.TransformOffsetDTO TransformOffset {
      get { return offsetCase_ == OffsetOneofCase.TransformOffset ? (global::LanreFen.HW.RobotServer.TransformOffsetDTO) offset_ : null; }
      set {
        offset_ = value;
        offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.TransformOffset;
      }
    }

    /// <summary>Field number for the "joint" field.</summary>
    public const int JointFieldNumber = 7;
    /// <summary>
    /// Unlike the oneof members, Joint has its own field; null means absent, so it is skipped on
    /// write, in size and in the hash.
    /// </summary>
    private global::LanreFen.HW.RobotServer.JointDTO joint_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.JointDTO Joint {
      get { return joint_; }
      set {
        joint_ = value;
      }
    }

    /// <summary>Field number for the "link_child" field.</summary>
    public const int LinkChildFieldNumber = 8;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.LinkDTO LinkChild {
      // Recursion ends at a link whose ChildCase is None or FlangeChild, since only LinkChild
      // nests another LinkDTO.
      get { return childCase_ == ChildOneofCase.LinkChild ? (global::LanreFen.HW.RobotServer.LinkDTO) child_ : null; }
      set {
        child_ = value;
        childCase_ = value == null ? ChildOneofCase.None : ChildOneofCase.LinkChild;
      }
    }

    /// <summary>Field number for the "flange_child" field.</summary>
    public const int FlangeChildFieldNumber = 9;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.FlangeDTO FlangeChild {
      get { return childCase_ == ChildOneofCase.FlangeChild ? (global::LanreFen.HW.RobotServer.FlangeDTO) child_ : null; }
      set {
        child_ = value;
        childCase_ = value == null ? ChildOneofCase.None : ChildOneofCase.FlangeChild;
      }
    }

    /// <summary>Field number for the "mass" field.</summary>
    public const int MassFieldNumber = 10;
    /// <summary>
    /// Defaults to 0, and zero is treated as unset by write, size, hash and merge.
    /// </summary>
    private double mass_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double Mass {
      get { return mass_; }
      set {
        mass_ = value;
      }
    }

    /// <summary>Field number for the "centar_of_gravity" field.</summary>
    public const int CentarOfGravityFieldNumber = 11;
    private global::LanreFen.HW.Common.Point centarOfGravity_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Point CentarOfGravity {
      get { return centarOfGravity_; }
      set {
        centarOfGravity_ = value;
      }
    }

    /// <summary>
    /// Single backing store shared by the four offset members; its runtime type matches offsetCase_
    /// whenever the case is not None, because every setter assigns both together.
    /// </summary>
    private object offset_;
    /// <summary>Enum of possible cases for the "offset" oneof.</summary>
    public enum OffsetOneofCase {
      None = 0,
      /// <summary>
      /// Case values equal the field numbers of the oneof members, 3 to 6.
      /// </summary>
      DhModifiedOffset = 3,
      JointOffset = 4,
      ToolOffset = 5,
      TransformOffset = 6,
    }
    private OffsetOneofCase offsetCase_ = OffsetOneofCase.None;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public OffsetOneofCase OffsetCase {
      get { return offsetCase_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void ClearOffset() {
      offsetCase_ = OffsetOneofCase.None;
      offset_ = null;
    }

    /// <summary>
    /// Backing store for the two child members, kept in step with childCase_ by their setters.
    /// </summary>
    private object child_;
    /// <summary>Enum of possible cases for the "child" oneof.</summary>
    public enum ChildOneofCase {
      None = 0,
      LinkChild = 8,
      FlangeChild = 9,
    }
    private ChildOneofCase childCase_ = ChildOneofCase.None;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public ChildOneofCase ChildCase {
      get { return childCase_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void ClearChild() {
      childCase_ = ChildOneofCase.None;
      child_ = null;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      // A non-LinkDTO argument becomes null through the as cast and compares false.
      return Equals(other as LinkDTO);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(LinkDTO other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (Id != other.Id) return false;
      if (Name != other.Name) return false;
      // The oneof getters return null for inactive members, so comparing all four covers both
      // which member is set and its value.
      if (!object.Equals(DhModifiedOffset, other.DhModifiedOffset)) return false;
      if (!object.Equals(JointOffset, other.JointOffset)) return false;
      if (!object.Equals(ToolOffset, other.ToolOffset)) return false;
      if (!object.Equals(TransformOffset, other.TransformOffset)) return false;
      if (!object.Equals(Joint, other.Joint)) return false;
      if (!object.Equals(LinkChild, other.LinkChild)) return false;
      if (!object.Equals(FlangeChild, other.FlangeChild)) return false;
      // Doubles compare by bit pattern: two identical NaNs are equal, while 0.0 and -0.0 are not.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(Mass, other.Mass)) return false;
      if (!object.Equals(CentarOfGravity, other.CentarOfGravity)) return false;
      if (OffsetCase != other.OffsetCase) return false;
      if (ChildCase != other.ChildCase) return false;
      // Unknown fields take part, so two messages that differ only in unrecognized data are
      // unequal.
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Starts at 1 and XORs in each set field; skipping default values keeps equal messages on
      // equal hashes.
      int hash = 1;
      if (Id.Length != 0) hash ^= Id.GetHashCode();
      if (Name.Length != 0) hash ^= Name.GetHashCode();
      if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) hash ^= DhModifiedOffset.GetHashCode();
      if (offsetCase_ == OffsetOneofCase.JointOffset) hash ^= JointOffset.GetHashCode();
      if (offsetCase_ == OffsetOneofCase.ToolOffset) hash ^= ToolOffset.GetHashCode();
      if (offsetCase_ == OffsetOneofCase.TransformOffset) hash ^= TransformOffset.GetHashCode();
      if (joint_ != null) hash ^= Joint.GetHashCode();
      if (childCase_ == ChildOneofCase.LinkChild) hash ^= LinkChild.GetHashCode();
      if (childCase_ == ChildOneofCase.FlangeChild) hash ^= FlangeChild.GetHashCode();
      if (Mass != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(Mass);
      if (centarOfGravity_ != null) hash ^= CentarOfGravity.GetHashCode();
      // The case numbers are mixed in as well; with offset case 4 and child case 8, the hash gets
      // 4 ^ 8 = 12 XORed in.
      hash ^= (int) offsetCase_;
      hash ^= (int) childCase_;
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
      // Renders the message as JSON text for debugging.
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
      // Hands this message to the output stream, which calls back into InternalWriteTo below.
      output.WriteRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      // Each tag is (field number << 3) | wire type. Id is field 1 with the length-delimited type
      // 2, giving 10. Fields go out in field-number order, with defaults skipped.
      if (Id.Length != 0) {
        output.WriteRawTag(10);
        output.WriteString(Id);
      }
      if (Name.Length != 0) {
        output.WriteRawTag(18);
        output.WriteString(Name);
      }
      if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) {
        // Only the active oneof member is written, so at most one of tags 26, 34, 42 and 50
        // appears.
        output.WriteRawTag(26);
        output.WriteMessage(DhModifiedOffset);
      }
      if (offsetCase_ == OffsetOneofCase.JointOffset) {
        output.WriteRawTag(34);
        output.WriteMessage(JointOffset);
      }
      if (offsetCase_ == OffsetOneofCase.ToolOffset) {
        output.WriteRawTag(42);
        output.WriteMessage(ToolOffset);
      }
      if (offsetCase_ == OffsetOneofCase.TransformOffset) {
        output.WriteRawTag(50);
        output.WriteMessage(TransformOffset);
      }
      if (joint_ != null) {
        output.WriteRawTag(58);
        output.WriteMessage(Joint);
      }
      if (childCase_ == ChildOneofCase.LinkChild) {
        // At most one of tags 66 and 74 is written; a LinkChild writes its own nested link through
        // this same method.
        output.WriteRawTag(66);
        output.WriteMessage(LinkChild);
      }
      if (childCase_ == ChildOneofCase.FlangeChild) {
        output.WriteRawTag(74);
        output.WriteMessage(FlangeChild);
      }
      if (Mass != 0D) {
        // Tag 81 is field 10 with wire type 1, a fixed 64-bit value: (10 << 3) | 1 = 81.
        output.WriteRawTag(81);
        output.WriteDouble(Mass);
      }
      if (centarOfGravity_ != null) {
        // Tag 90 is field 11, length-delimited: (11 << 3) | 2 = 90.
        output.WriteRawTag(90);
        output.WriteMessage(CentarOfGravity);
      }
      if (_unknownFields != null) {
        // Unrecognized fields read earlier are written after the known ones.
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      // Must count exactly the bytes InternalWriteTo writes, under the same conditions; nested
      // messages rely on this count for their length prefixes.
      int size = 0;
      if (Id.Length != 0) {
        // The 1 is the tag byte: every field number here is at most 11, so each tag fits in a
        // single varint byte.
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Id);
      }
      if (Name.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(Name);
      }
      if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(DhModifiedOffset);
      }
      if (offsetCase_ == OffsetOneofCase.JointOffset) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(JointOffset);
      }
      if (offsetCase_ == OffsetOneofCase.ToolOffset) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ToolOffset);
      }
      if (offsetCase_ == OffsetOneofCase.TransformOffset) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(TransformOffset);
      }
      if (joint_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(Joint);
      }
      if (childCase_ == ChildOneofCase.LinkChild) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(LinkChild);
      }
      if (childCase_ == ChildOneofCase.FlangeChild) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(FlangeChild);
      }
      if (Mass != 0D) {
        // One tag byte plus the fixed 8 bytes of a double.
        size += 1 + 8;
      }
      if (centarOfGravity_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(CentarOfGravity);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(LinkDTO other) {
      if (other == null) {
        return;
      }
      if (other.Id.Length != 0) {
        Id = other.Id;
      }
      if (other.Name.Length != 0) {
        Name = other.Name;
      }
      if (other.joint_ != null) {
        // An empty Joint is created only when absent, so an existing joint keeps any fields that
        // other does not set.
        if (joint_ == null) {
          Joint = new global::LanreFen.HW.RobotServer.JointDTO();
        }
        Joint.MergeFrom(other.Joint);
      }
      if (other.Mass != 0D) {
        Mass = other.Mass;
      }
      if (other.centarOfGravity_ != null) {
        if (centarOfGravity_ == null) {
          CentarOfGravity = new global::LanreFen.HW.Common.Point();
        }
        CentarOfGravity.MergeFrom(other.CentarOfGravity);
      }
      // A getter returns null when this holds a different member, so the setter then replaces it.
      // For example, this with ToolOffset merged with other holding JointOffset ends with a fresh
      // JointOffset filled from other's.
      switch (other.OffsetCase) {
        case OffsetOneofCase.DhModifiedOffset:
          if (DhModifiedOffset == null) {
            DhModifiedOffset = new global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO();
          }
          DhModifiedOffset.MergeFrom(other.DhModifiedOffset);
          break;
        case OffsetOneofCase.JointOffset:
          if (JointOffset == null) {
            JointOffset = new global::LanreFen.HW.RobotServer.JointOffsetDTO();
          }
          JointOffset.MergeFrom(other.JointOffset);
          break;
        case OffsetOneofCase.ToolOffset:
          if (ToolOffset == null) {
            ToolOffset = new global::LanreFen.HW.RobotServer.ToolOffsetDTO();
          }
          ToolOffset.MergeFrom(other.ToolOffset);
          break;
        case OffsetOneofCase.TransformOffset:
          if (TransformOffset == null) {
            TransformOffset = new global::LanreFen.HW.RobotServer.TransformOffsetDTO();
          }
          TransformOffset.MergeFrom(other.TransformOffset);
          break;
      }
      // Merging a LinkChild recurses through the nested chain one level at a time.
      switch (other.ChildCase) {
        case ChildOneofCase.LinkChild:
          if (LinkChild == null) {
            LinkChild = new global::LanreFen.HW.RobotServer.LinkDTO();
          }
          LinkChild.MergeFrom(other.LinkChild);
          break;
        case ChildOneofCase.FlangeChild:
          if (FlangeChild == null) {
            FlangeChild = new global::LanreFen.HW.RobotServer.FlangeDTO();
          }
          FlangeChild.MergeFrom(other.FlangeChild);
          break;
      }
      // Unknown fields from both messages are combined rather than replaced.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      // Parses by calling back into InternalMergeFrom; existing values are merged into, not reset
      // first.
      input.ReadRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      // ReadTag returns 0 at the end of this message's data, which ends the loop.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Unrecognized tags are kept rather than dropped, so re-serializing preserves them.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 10: {
            // A repeated scalar tag overwrites, so the last value read wins.
            Id = input.ReadString();
            break;
          }
          case 18: {
            Name = input.ReadString();
            break;
          }
          case 26: {
            // The fresh builder takes the current value only when this same member is active, then
            // is filled from the stream. If a different offset member was active, it is replaced.
            global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO();
            if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) {
              subBuilder.MergeFrom(DhModifiedOffset);
            }
            input.ReadMessage(subBuilder);
            DhModifiedOffset = subBuilder;
            break;
          }
          case 34: {
            global::LanreFen.HW.RobotServer.JointOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.JointOffsetDTO();
            if (offsetCase_ == OffsetOneofCase.JointOffset) {
              subBuilder.MergeFrom(JointOffset);
            }
            input.ReadMessage(subBuilder);
            JointOffset = subBuilder;
            break;
          }
          case 42: {
            global::LanreFen.HW.RobotServer.ToolOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.ToolOffsetDTO();
            if (offsetCase_ == OffsetOneofCase.ToolOffset) {
              subBuilder.MergeFrom(ToolOffset);
            }
            input.ReadMessage(subBuilder);
            ToolOffset = subBuilder;
            break;
          }
          case 50: {
            global::LanreFen.HW.RobotServer.TransformOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.TransformOffsetDTO();
            if (offsetCase_ == OffsetOneofCase.TransformOffset) {
              subBuilder.MergeFrom(TransformOffset);
            }
            input.ReadMessage(subBuilder);
            TransformOffset = subBuilder;
            break;
          }
          case 58: {
            if (joint_ == null) {
              Joint = new global::LanreFen.HW.RobotServer.JointDTO();
            }
            // Joint is read into the existing instance, so repeated occurrences of tag 58 merge.
            input.ReadMessage(Joint);
            break;
          }
          case 66: {
            // The nested link is parsed by this same method, one level deeper for each LinkChild
            // in the data.
            global::LanreFen.HW.RobotServer.LinkDTO subBuilder = new global::LanreFen.HW.RobotServer.LinkDTO();
            if (childCase_ == ChildOneofCase.LinkChild) {
              subBuilder.MergeFrom(LinkChild);
            }
            input.ReadMessage(subBuilder);
            LinkChild = subBuilder;
            break;
          }
          case 74: {
            global::LanreFen.HW.RobotServer.FlangeDTO subBuilder = new global::LanreFen.HW.RobotServer.FlangeDTO();
            if (childCase_ == ChildOneofCase.FlangeChild) {
              subBuilder.MergeFrom(FlangeChild);
            }
            input.ReadMessage(subBuilder);
            FlangeChild = subBuilder;
            break;
          }
          case 81: {
            // Tag 81 reads a fixed 8-byte double; the last occurrence wins.
            Mass = input.ReadDouble();
            break;
          }
          case 90: {
            if (centarOfGravity_ == null) {
              CentarOfGravity = new global::LanreFen.HW.Common.Point();
            }
            // Read in place into the existing point, so repeated tag 90 occurrences merge.
            input.ReadMessage(CentarOfGravity);
            break;
          }
        }
      }
    }
  }

}

#endregion Designer generated code
