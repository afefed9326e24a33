/*
 * Carries a single error identifier string as a protobuf message, with the same write, size, merge
 * and parse paths as the other messages. The string is never null: it starts empty and the setter
 * rejects null. An empty string therefore stands for an unset field and is not written.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.Common {
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
  public sealed partial class SensorError : pb::IMessage<SensorError>, pb::IBufferMessage {
    private static readonly pb::MessageParser<SensorError> _parser = new pb::MessageParser<SensorError>(() => new SensorError());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<SensorError> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Index 2 in the pointcloud file descriptor; it must match this message's position there.
      get { return global::LanreFen.HW.Common.PointcloudReflection.Descriptor.MessageTypes[2]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public SensorError() {
      OnConstruction();
    }

    partial void OnConstruction();

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public SensorError(SensorError other) : this() {
      // Strings are immutable, so sharing the reference is enough for an independent copy.
      errorId_ = other.errorId_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public SensorError Clone() {
      return new SensorError(this);
    }

    /// <summary>Field number for the "ErrorId" field.</summary>
    public const int ErrorIdFieldNumber = 1;
    /// <summary>
    /// Starts empty instead of null, so the other members can read Length without a null check.
    /// </summary>
    private string errorId_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public string ErrorId {
      get { return errorId_; }
      set {
        // CheckNotNull throws ArgumentNullException on null, which keeps the field non-null.
        errorId_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      return Equals(other as SensorError);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(SensorError other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // The == operator on strings compares content ordinally, not by reference.
      if (ErrorId != other.ErrorId) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      int hash = 1;
      // An empty ErrorId adds nothing, so an empty message with no unknown fields hashes to 1.
      if (ErrorId.Length != 0) hash ^= ErrorId.GetHashCode();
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
      // Tag 10 is field 1, length-delimited; the string goes out as UTF-8 bytes after a length
      // prefix.
      if (ErrorId.Length != 0) {
        output.WriteRawTag(10);
        output.WriteString(ErrorId);
      }
      if (_unknownFields != null) {
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      int size = 0;
      if (ErrorId.Length != 0) {
        // ComputeStringSize counts the length prefix plus the UTF-8 byte count, which is larger
        // than the character count for non-ASCII text.
        size += 1 + pb::CodedOutputStream.ComputeStringSize(ErrorId);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(SensorError other) {
      if (other == null) {
        return;
      }
      // An empty source string looks the same as unset, so it never overwrites a value here.
      if (other.ErrorId.Length != 0) {
        ErrorId = other.ErrorId;
      }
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
            // A later occurrence of the field overwrites the earlier one, so the last value wins.
            ErrorId = input.ReadString();
            break;
          }
        }
      }
    }
  }
}
#endregion Designer generated code
