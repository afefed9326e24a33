/*
 * Pairs one MeasurementInfo with an ordered list of LineCloud messages as a single protobuf
 * message. The instance owns the list as a RepeatedField and exposes it only through a getter, so
 * callers add to or clear it instead of assigning a new list. Writing goes from WriteTo to
 * InternalWriteTo and reading from MergeFrom(CodedInputStream) to InternalMergeFrom, with
 * CalculateSize counting the same bytes the writer emits.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.Common {
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
  public sealed partial class MeasurementLineCloud : pb::IMessage<MeasurementLineCloud>, pb::IBufferMessage {
    private static readonly pb::MessageParser<MeasurementLineCloud> _parser = new pb::MessageParser<MeasurementLineCloud>(() => new MeasurementLineCloud());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<MeasurementLineCloud> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Index 3 in the pointcloud file descriptor; it must match this message's position there.
      get { return global::LanreFen.HW.Common.PointcloudReflection.Descriptor.MessageTypes[3]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementLineCloud() {
      OnConstruction();
    }

    partial void OnConstruction();

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementLineCloud(MeasurementLineCloud other) : this() {
      // Info is deep-copied through its Clone. lines_ is never null, so it is cloned without a
      // check, and RepeatedField.Clone also clones each LineCloud element.
      info_ = other.info_ != null ? other.info_.Clone() : null;
      lines_ = other.lines_.Clone();
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementLineCloud Clone() {
      return new MeasurementLineCloud(this);
    }

    /// <summary>Field number for the "Info" field.</summary>
    public const int InfoFieldNumber = 1;
    private global::LanreFen.HW.Common.MeasurementInfo info_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::LanreFen.HW.Common.MeasurementInfo Info {
      get { return info_; }
      set {
        info_ = value;
      }
    }

    /// <summary>Field number for the "Lines" field.</summary>
    public const int LinesFieldNumber = 2;
    /// <summary>
    /// Codec for the list elements with tag 18, which is field 2, length-delimited; each LineCloud
    /// is written as its own tagged entry.
    /// </summary>
    private static readonly pb::FieldCodec<global::LanreFen.HW.Common.LineCloud> _repeated_lines_codec
        = pb::FieldCodec.ForMessage(18, global::LanreFen.HW.Common.LineCloud.Parser);
    /// <summary>
    /// Readonly and created with the object, so Lines is never null, and RepeatedField rejects null
    /// elements.
    /// </summary>
    private readonly pbc::RepeatedField<global::LanreFen.HW.Common.LineCloud> lines_ = new pbc::RepeatedField<global::LanreFen.HW.Common.LineCloud>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public pbc::RepeatedField<global::LanreFen.HW.Common.LineCloud> Lines {
      get { return lines_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      return Equals(other as MeasurementLineCloud);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(MeasurementLineCloud other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (!object.Equals(Info, other.Info)) return false;
      // RepeatedField equality compares count and each element in order, so the same lines in
      // another order compare unequal.
      if(!lines_.Equals(other.lines_)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      int hash = 1;
      if (info_ != null) hash ^= Info.GetHashCode();
      // The list always adds to the hash, even when empty, unlike the optional Info.
      hash ^= lines_.GetHashCode();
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
      output.WriteRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      if (info_ != null) {
        output.WriteRawTag(10);
        output.WriteMessage(Info);
      }
      // Writes one tag-18 entry per line in list order; an empty list writes nothing.
      lines_.WriteTo(ref output, _repeated_lines_codec);
      if (_unknownFields != null) {
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      int size = 0;
      if (info_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(Info);
      }
      // Adds tag, length prefix and body for every element, using the same codec as the writer.
      size += lines_.CalculateSize(_repeated_lines_codec);
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(MeasurementLineCloud other) {
      if (other == null) {
        return;
      }
      if (other.info_ != null) {
        if (info_ == null) {
          Info = new global::LanreFen.HW.Common.MeasurementInfo();
        }
        Info.MergeFrom(other.Info);
      }
      // Lines from the source are appended after the existing ones, not swapped in; merging a
      // message with 2 lines into one with 3 gives 5.
      lines_.Add(other.lines_);
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      input.ReadRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 10: {
            // Repeated Info entries on the wire merge into one instance.
            if (info_ == null) {
              Info = new global::LanreFen.HW.Common.MeasurementInfo();
            }
            input.ReadMessage(Info);
            break;
          }
          case 18: {
            // Each tag-18 entry appends one parsed LineCloud, so entries spread across the input
            // add up in order.
            lines_.AddEntriesFrom(ref input, _repeated_lines_codec);
            break;
          }
        }
      }
    }
  }
}
#endregion Designer generated code
