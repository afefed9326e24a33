/*
 * Holds one flange record as a protobuf message: an id, a name, a mass, an optional
 * centre-of-gravity point, an optional tool, and at most one of four offset kinds. The four offset
 * properties share the single offset_ slot, and offsetCase_ records which one is filled, so every
 * method that copies, compares, hashes, writes or reads the offset branches on that case. Writing
 * runs from WriteTo into the library's WriteRawMessage, which calls back into InternalWriteTo.
 * Reading runs from MergeFrom(CodedInputStream) into ReadRawMessage, which calls back into
 * InternalMergeFrom. CalculateSize must count exactly the bytes InternalWriteTo emits, and both
 * skip fields left at their default values.
 */
#pragma warning disable 1591, 0612, 3021, 8981
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.RobotServer {
#region Messages
/// <summary>
/// The debugger shows the JSON diagnostic text that ToString returns.
/// </summary>
[global::System.Diagnostics.DebuggerDisplayAttribute("{ToString(),nq}")]
public sealed class FlangeDTO : pb::IMessage<FlangeDTO>
    , pb::IBufferMessage {
    /// <summary>
    /// One parser is shared by all callers; its factory hands out a fresh empty FlangeDTO for each
    /// parse, and InternalMergeFrom then fills that instance.
    /// </summary>
    private static readonly pb::MessageParser<FlangeDTO> _parser = new pb::MessageParser<FlangeDTO>(() => new FlangeDTO());
    /// <summary>
    /// Holds fields read with tags this class does not handle, so they are written back out and
    /// take part in equality; it stays null until such a field is met.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;


    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<FlangeDTO> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
        // The descriptor is looked up as the first message type in the descriptor that
        // FlangeDtoReflection builds, so this class is tied to that position there.
        get { return global::LanreFen.HW.RobotServer.FlangeDtoReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
        get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public FlangeDTO() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public FlangeDTO(FlangeDTO other) : this() {
        // Strings are immutable and so are shared, while the point, the tool and whichever offset
        // is set are cloned, so the copy never shares mutable sub-messages with other.
        id_ = other.id_;
        name_ = other.name_;
        mass_ = other.mass_;
        centarOfGravity_ = other.centarOfGravity_ != null ? other.centarOfGravity_.Clone() : null;
        tool_ = other.tool_ != null ? other.tool_.Clone() : null;
        // Only the active oneof case is copied, and assigning through its property also sets
        // offsetCase_ in the copy; when other has case None nothing runs and the copy stays None.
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

        // Unknown fields are cloned as well, so later merges into either object leave the other
        // untouched.
        _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public FlangeDTO Clone() {
        return new FlangeDTO(this);
    }

    /// <summary>Field number for the "Id" field.</summary>
    public const int IdFieldNumber = 1;
    private string id_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string Id {
        get { return id_; }
        set {
            // Null is rejected with an exception, so an unset Id is the empty string; this lets
            // GetHashCode, InternalWriteTo and CalculateSize read Id.Length without a null check.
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
            // Follows the same null rule as Id, for the same reason.
            name_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
        }
    }

    /// <summary>Field number for the "Mass" field.</summary>
    public const int MassFieldNumber = 3;
    /// <summary>
    /// A mass of zero counts as unset: it is not written, not hashed, and does not overwrite a
    /// value in MergeFrom.
    /// </summary>
    private double mass_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double Mass {
        get { return mass_; }
        set {
            mass_ = value;
        }
    }

    /// <summary>Field number for the "CentarOfGravity" field.</summary>
    public const int CentarOfGravityFieldNumber = 4;
    private global::LanreFen.HW.Common.Point centarOfGravity_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Point CentarOfGravity {
        get { return centarOfGravity_; }
        set {
            // Unlike the strings, null is allowed here and means the point is absent; the
            // serializer then skips field 4.
            centarOfGravity_ = value;
        }
    }

    /// <summary>Field number for the "DhModifiedOffset" field.</summary>
    public const int DhModifiedOffsetFieldNumber = 5;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO DhModifiedOffset {
        // Returns null unless this is the active case, so after JointOffset is set, reading
        // DhModifiedOffset yields null.
        get { return offsetCase_ == OffsetOneofCase.DhModifiedOffset ? (global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO) offset_ : null; }
        set {
            // Assigning replaces whatever offset was held before, of any kind. Assigning null sets
            // the case to None even when another kind was active, so setting DhModifiedOffset to
            // null while JointOffset is active also clears JointOffset.
            offset_ = value;
            offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.DhModifiedOffset;
        }
    }

    /// <summary>Field number for the "JointOffset" field.</summary>
    public const int JointOffsetFieldNumber = 6;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.JointOffsetDTO JointOffset {
        // Follows the DhModifiedOffset pattern, keyed on case JointOffset.
        get { return offsetCase_ == OffsetOneofCase.JointOffset ? (global::LanreFen.HW.RobotServer.JointOffsetDTO) offset_ : null; }
        set {
            offset_ = value;
            offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.JointOffset;
        }
    }

    /// <summary>Field number for the "ToolOffset" field.</summary>
    public const int ToolOffsetFieldNumber = 7;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.ToolOffsetDTO ToolOffset {
        // Follows the DhModifiedOffset pattern, keyed on case ToolOffset.
        get { return offsetCase_ == OffsetOneofCase.ToolOffset ? (global::LanreFen.HW.RobotServer.ToolOffsetDTO) offset_ : null; }
        set {
            offset_ = value;
            offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.ToolOffset;
        }
    }

    /// <summary>Field number for the "TransformOffset" field.</summary>
    public const int TransformOffsetFieldNumber = 8;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.TransformOffsetDTO TransformOffset {
        // Follows the DhModifiedOffset pattern, keyed on case TransformOffset.
        get { return offsetCase_ == OffsetOneofCase.TransformOffset ? (global::LanreFen.HW.RobotServer.TransformOffsetDTO) offset_ : null; }
        set {
            offset_ = value;
            offsetCase_ = value == null ? OffsetOneofCase.None : OffsetOneofCase.TransformOffset;
        }
    }

    /// <summary>Field number for the "Tool" field.</summary>
    public const int ToolFieldNumber = 9;
    private global::LanreFen.HW.RobotServer.ToolDTO tool_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.RobotServer.ToolDTO Tool {
        get { return tool_; }
        set {
            tool_ = value;
        }
    }

    /// <summary>
    /// This is the oneof's only storage slot, typed as object; its meaning comes from offsetCase_,
    /// and each getter casts it back.
    /// </summary>
    private object offset_;
    /// <summary>Enum of possible cases for the "Offset" oneof.</summary>
    public enum OffsetOneofCase {
        /// <summary>
        /// The case values equal the field numbers 5 to 8, and None is 0 when no offset is held.
        /// </summary>
        None = 0,
        DhModifiedOffset = 5,
        JointOffset = 6,
        ToolOffset = 7,
        TransformOffset = 8,
    }
    private OffsetOneofCase offsetCase_ = OffsetOneofCase.None;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public OffsetOneofCase OffsetCase {
        get { return offsetCase_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void ClearOffset() {
        // Both halves of the oneof are reset together, so the case and the slot never disagree.
        offsetCase_ = OffsetOneofCase.None;
        offset_ = null;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
        // A null argument, or one that is not a FlangeDTO, becomes null through the as cast and
        // compares unequal.
        return Equals(other as FlangeDTO);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(FlangeDTO other) {
        if (ReferenceEquals(other, null)) {
            return false;
        }
        if (ReferenceEquals(other, this)) {
            return true;
        }
        if (Id != other.Id) return false;
        if (Name != other.Name) return false;
        // Mass is compared by bit pattern: two NaNs with the same bits compare equal, while 0.0
        // and -0.0 compare unequal.
        if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(Mass, other.Mass)) return false;
        if (!object.Equals(CentarOfGravity, other.CentarOfGravity)) return false;
        // Inactive cases read as null on both sides, so when the two objects hold different offset
        // kinds one of these four pairs is unequal.
        if (!object.Equals(DhModifiedOffset, other.DhModifiedOffset)) return false;
        if (!object.Equals(JointOffset, other.JointOffset)) return false;
        if (!object.Equals(ToolOffset, other.ToolOffset)) return false;
        if (!object.Equals(TransformOffset, other.TransformOffset)) return false;
        if (!object.Equals(Tool, other.Tool)) return false;
        if (OffsetCase != other.OffsetCase) return false;
        // This resolves to the static object.Equals: two null unknown sets are equal, and a null
        // set against a non-null one is not.
        return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
        // The hash starts at 1 and XORs in each field that is not at its default. An empty message
        // therefore hashes to 1, since case None XORs in 0.
        int hash = 1;
        if (Id.Length != 0) hash ^= Id.GetHashCode();
        if (Name.Length != 0) hash ^= Name.GetHashCode();
        if (Mass != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(Mass);
        if (centarOfGravity_ != null) hash ^= CentarOfGravity.GetHashCode();
        if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) hash ^= DhModifiedOffset.GetHashCode();
        if (offsetCase_ == OffsetOneofCase.JointOffset) hash ^= JointOffset.GetHashCode();
        if (offsetCase_ == OffsetOneofCase.ToolOffset) hash ^= ToolOffset.GetHashCode();
        if (offsetCase_ == OffsetOneofCase.TransformOffset) hash ^= TransformOffset.GetHashCode();
        if (tool_ != null) hash ^= Tool.GetHashCode();
        // The case value itself is mixed in; for example, an active JointOffset adds 6 on top of
        // the offset's own hash.
        hash ^= (int) offsetCase_;
        if (_unknownFields != null) {
            hash ^= _unknownFields.GetHashCode();
        }
        return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
        // Produces the library's JSON diagnostic text, which is also what the debugger shows.
        return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
        // The library's WriteRawMessage calls InternalWriteTo below to produce the bytes.
        output.WriteRawMessage(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
        // Each tag is (field number << 3) | wire type. For example, 10 = 1<<3|2 for a
        // length-delimited string, 25 = 3<<3|1 for a fixed 64-bit double, and 34 to 74 are fields
        // 4 to 9 with wire type 2 for sub-messages.
        if (Id.Length != 0) {
            output.WriteRawTag(10);
            output.WriteString(Id);
        }
        if (Name.Length != 0) {
            output.WriteRawTag(18);
            output.WriteString(Name);
        }
        if (Mass != 0D) {
            output.WriteRawTag(25);
            output.WriteDouble(Mass);
        }
        if (centarOfGravity_ != null) {
            output.WriteRawTag(34);
            output.WriteMessage(CentarOfGravity);
        }
        // At most one of these four blocks runs, the one that matches offsetCase_.
        if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) {
            output.WriteRawTag(42);
            output.WriteMessage(DhModifiedOffset);
        }
        if (offsetCase_ == OffsetOneofCase.JointOffset) {
            output.WriteRawTag(50);
            output.WriteMessage(JointOffset);
        }
        if (offsetCase_ == OffsetOneofCase.ToolOffset) {
            output.WriteRawTag(58);
            output.WriteMessage(ToolOffset);
        }
        if (offsetCase_ == OffsetOneofCase.TransformOffset) {
            output.WriteRawTag(66);
            output.WriteMessage(TransformOffset);
        }
        if (tool_ != null) {
            output.WriteRawTag(74);
            output.WriteMessage(Tool);
        }
        if (_unknownFields != null) {
            // Unknown fields are written after all known fields, using their original tags.
            _unknownFields.WriteTo(ref output);
        }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
        // Each known field adds one tag byte, because every field number here is below 16 and its
        // tag fits in one varint byte.
        int size = 0;
        if (Id.Length != 0) {
            // ComputeStringSize counts the UTF-8 bytes plus the varint length prefix in front of
            // them.
            size += 1 + pb::CodedOutputStream.ComputeStringSize(Id);
        }
        if (Name.Length != 0) {
            size += 1 + pb::CodedOutputStream.ComputeStringSize(Name);
        }
        if (Mass != 0D) {
            // Adds one tag byte plus a fixed eight-byte double, giving 9 bytes whenever Mass is
            // non-zero.
            size += 1 + 8;
        }
        if (centarOfGravity_ != null) {
            // ComputeMessageSize includes the sub-message's length prefix, matching what
            // WriteMessage emits.
            size += 1 + pb::CodedOutputStream.ComputeMessageSize(CentarOfGravity);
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
        if (tool_ != null) {
            size += 1 + pb::CodedOutputStream.ComputeMessageSize(Tool);
        }
        if (_unknownFields != null) {
            size += _unknownFields.CalculateSize();
        }
        return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(FlangeDTO other) {
        // A null source leaves this message unchanged.
        if (other == null) {
            return;
        }
        // Scalars overwrite only when other holds a non-default value, so an empty Id or a zero
        // Mass in other never erases values here.
        if (other.Id.Length != 0) {
            Id = other.Id;
        }
        if (other.Name.Length != 0) {
            Name = other.Name;
        }
        if (other.Mass != 0D) {
            Mass = other.Mass;
        }
        // Sub-messages are merged field by field rather than replaced; an absent one is first
        // created empty, so it is never the instance other holds.
        if (other.centarOfGravity_ != null) {
            if (centarOfGravity_ == null) {
                centarOfGravity_ = new global::LanreFen.HW.Common.Point();
            }
            CentarOfGravity.MergeFrom(other.CentarOfGravity);
        }
        if (other.tool_ != null) {
            if (tool_ == null) {
                tool_ = new global::LanreFen.HW.RobotServer.ToolDTO();
            }
            Tool.MergeFrom(other.Tool);
        }
        // If other's case differs from ours, our getter for that case returns null, so a new empty
        // offset is assigned, replacing the one held, and other's offset is merged into it. If the
        // cases match, the two offsets merge.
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

        // The unknown fields of both messages are combined, and the library returns the set that
        // results.
        _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
        // The library's ReadRawMessage calls InternalMergeFrom below on this instance.
        input.ReadRawMessage(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
        uint tag;
        // ReadTag returns 0 at the end of input, which ends the loop. Fields may arrive in any
        // order and more than once; for strings and doubles, the last one read wins.
        while ((tag = input.ReadTag()) != 0) {
            switch(tag) {
                default:
                    // Any tag not listed below goes into the unknown set, including a known field
                    // number sent with another wire type, such as tag 8 for field 1.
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
                case 25: {
                    Mass = input.ReadDouble();
                    break;
                }
                case 34: {
                    // A repeated point field merges into the point already held, so its fields
                    // accumulate rather than reset.
                    if (centarOfGravity_ == null) {
                        centarOfGravity_ = new global::LanreFen.HW.Common.Point();
                    }
                    input.ReadMessage(CentarOfGravity);
                    break;
                }
                case 42: {
                    // The fresh builder is seeded with the current offset only when the same case
                    // is active. A repeat of field 5 therefore merges, while an offset of another
                    // kind is dropped once the builder is assigned and offsetCase_ changes.
                    global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.DhModifiedOffsetDTO();
                    if (offsetCase_ == OffsetOneofCase.DhModifiedOffset) {
                        subBuilder.MergeFrom(DhModifiedOffset);
                    }
                    input.ReadMessage(subBuilder);
                    DhModifiedOffset = subBuilder;
                    break;
                }
                case 50: {
                    // Handles field 6 the same way as field 5, for JointOffset.
                    global::LanreFen.HW.RobotServer.JointOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.JointOffsetDTO();
                    if (offsetCase_ == OffsetOneofCase.JointOffset) {
                        subBuilder.MergeFrom(JointOffset);
                    }
                    input.ReadMessage(subBuilder);
                    JointOffset = subBuilder;
                    break;
                }
                case 58: {
                    // Handles field 7 the same way as field 5, for ToolOffset.
                    global::LanreFen.HW.RobotServer.ToolOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.ToolOffsetDTO();
                    if (offsetCase_ == OffsetOneofCase.ToolOffset) {
                        subBuilder.MergeFrom(ToolOffset);
                    }
                    input.ReadMessage(subBuilder);
                    ToolOffset = subBuilder;
                    break;
                }
                case 66: {
                    // Handles field 8 the same way as field 5, for TransformOffset.
                    global::LanreFen.HW.RobotServer.TransformOffsetDTO subBuilder = new global::LanreFen.HW.RobotServer.TransformOffsetDTO();
                    if (offsetCase_ == OffsetOneofCase.TransformOffset) {
                        subBuilder.MergeFrom(TransformOffset);
                    }
                    input.ReadMessage(subBuilder);
                    TransformOffset = subBuilder;
                    break;
                }
                case 74: {
                    // The tool is merged in place, like the point under tag 34.
                    if (tool_ == null) {
                        tool_ = new global::LanreFen.HW.RobotServer.ToolDTO();
                    }
                    input.ReadMessage(Tool);
                    break;
                }
            }
        }
    }

}
#endregion
}

#endregion Designer generated code
