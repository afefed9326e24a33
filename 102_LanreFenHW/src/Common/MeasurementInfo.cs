/*
 * Holds one measurement's metadata as a protobuf message: two Id references, a NormalVector
 * orientation, a Timestamp, two float offsets and a CompensationSetDTO, each optional in proto3
 * style. Writing goes from WriteTo to InternalWriteTo, and reading goes from
 * MergeFrom(CodedInputStream) to InternalMergeFrom, so both sides must use the same wire tag for
 * each field. CalculateSize must count exactly the bytes InternalWriteTo emits, so a new field
 * needs matching changes there and in Equals, GetHashCode, MergeFrom and the copy constructor. A
 * null message field or a float equal to zero counts as absent and is not put on the wire.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.Common {
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
  public sealed partial class MeasurementInfo : pb::IMessage<MeasurementInfo>, pb::IBufferMessage {
    /// <summary>
    /// Shared parser whose factory creates an empty instance, which parsing then fills through
    /// InternalMergeFrom.
    /// </summary>
    private static readonly pb::MessageParser<MeasurementInfo> _parser = new pb::MessageParser<MeasurementInfo>(() => new MeasurementInfo());
    /// <summary>
    /// Holds fields read with tags this class does not recognise, so they are written back
    /// unchanged and also count in Equals, GetHashCode and merging; it stays null until the first
    /// such field arrives.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<MeasurementInfo> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // The descriptor is looked up by position in the pointcloud file descriptor, so this index
      // has to match the message's place in that file.
      get { return global::LanreFen.HW.Common.PointcloudReflection.Descriptor.MessageTypes[4]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementInfo() {
      OnConstruction();
    }

    partial void OnConstruction();

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementInfo(MeasurementInfo other) : this() {
      // Message fields are copied with Clone so the new instance shares no mutable sub-message
      // with the source, and a null stays null so the field stays absent.
      sensorId_ = other.sensorId_ != null ? other.sensorId_.Clone() : null;
      batchId_ = other.batchId_ != null ? other.batchId_.Clone() : null;
      scanOrientation_ = other.scanOrientation_ != null ? other.scanOrientation_.Clone() : null;
      time_ = other.time_ != null ? other.time_.Clone() : null;
      // Floats are values, so plain assignment already gives an independent copy.
      radialOffset_ = other.radialOffset_;
      offset_ = other.offset_;
      compensations_ = other.compensations_ != null ? other.compensations_.Clone() : null;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementInfo Clone() {
      return new MeasurementInfo(this);
    }

    /// <summary>Field number for the "SensorId" field.</summary>
    public const int SensorIdFieldNumber = 1;
    /// <summary>
    /// The setter stores null as is, and null marks the field as unset, so writing, sizing and
    /// hashing all skip it.
    /// </summary>
    private global::LanreFen.HW.Common.Id sensorId_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::LanreFen.HW.Common.Id SensorId {
      get { return sensorId_; }
      set {
        sensorId_ = value;
      }
    }

    /// <summary>Field number for the "BatchId" field.</summary>
    public const int BatchIdFieldNumber = 2;
    private global::LanreFen.HW.Common.Id batchId_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::LanreFen.HW.Common.Id BatchId {
      get { return batchId_; }
      set {
        batchId_ = value;
      }
    }

    /// <summary>Field number for the "ScanOrientation" field.</summary>
    public const int ScanOrientationFieldNumber = 3;
    private global::LanreFen.HW.Common.NormalVector scanOrientation_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::LanreFen.HW.Common.NormalVector ScanOrientation {
      get { return scanOrientation_; }
      set {
        scanOrientation_ = value;
      }
    }

    /// <summary>Field number for the "Time" field.</summary>
    public const int TimeFieldNumber = 4;
    private global::Google.Protobuf.WellKnownTypes.Timestamp time_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::Google.Protobuf.WellKnownTypes.Timestamp Time {
      get { return time_; }
      set {
        time_ = value;
      }
    }

    /// <summary>Field number for the "RadialOffset" field.</summary>
    public const int RadialOffsetFieldNumber = 5;
    private float radialOffset_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public float RadialOffset {
      get { return radialOffset_; }
      set {
        radialOffset_ = value;
      }
    }

    /// <summary>Field number for the "Offset" field.</summary>
    public const int OffsetFieldNumber = 6;
    private float offset_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public float Offset {
      get { return offset_; }
      set {
        offset_ = value;
      }
    }

    /// <summary>Field number for the "Compensations" field.</summary>
    public const int CompensationsFieldNumber = 8;
    private global::LanreFen.HW.Common.CompensationSetDTO compensations_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public global::LanreFen.HW.Common.CompensationSetDTO Compensations {
      get { return compensations_; }
      set {
        compensations_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      // An argument of another type becomes null through the as cast and so compares unequal.
      return Equals(other as MeasurementInfo);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(MeasurementInfo other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // object.Equals treats two nulls as equal and a null against a set field as unequal;
      // otherwise it defers to the sub-message's own Equals.
      if (!object.Equals(SensorId, other.SensorId)) return false;
      if (!object.Equals(BatchId, other.BatchId)) return false;
      if (!object.Equals(ScanOrientation, other.ScanOrientation)) return false;
      if (!object.Equals(Time, other.Time)) return false;
      // Floats compare by bit pattern, not with ==, so NaN equals a NaN with the same bits, while
      // 0.0F and -0.0F are unequal here even though writing skips both.
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(RadialOffset, other.RadialOffset)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(Offset, other.Offset)) return false;
      if (!object.Equals(Compensations, other.Compensations)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      int hash = 1;
      // The hash starts at 1 and XORs in only the fields that are set, so an empty message with no
      // unknown fields hashes to 1.
      if (sensorId_ != null) hash ^= SensorId.GetHashCode();
      if (batchId_ != null) hash ^= BatchId.GetHashCode();
      if (scanOrientation_ != null) hash ^= ScanOrientation.GetHashCode();
      if (time_ != null) hash ^= Time.GetHashCode();
      // The bitwise hash keeps this consistent with the bitwise comparison in Equals.
      if (RadialOffset != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(RadialOffset);
      if (Offset != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(Offset);
      if (compensations_ != null) hash ^= Compensations.GetHashCode();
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
      // Hands off to the buffer-based writer, which calls InternalWriteTo below.
      output.WriteRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      // Fields are written in field-number order, and each tag is (field number << 3) | wire type;
      // SensorId is field 1 with length-delimited type 2, giving 10, and BatchId gives (2<<3)|2 =
      // 18.
      if (sensorId_ != null) {
        output.WriteRawTag(10);
        output.WriteMessage(SensorId);
      }
      if (batchId_ != null) {
        output.WriteRawTag(18);
        output.WriteMessage(BatchId);
      }
      if (scanOrientation_ != null) {
        output.WriteRawTag(26);
        output.WriteMessage(ScanOrientation);
      }
      if (time_ != null) {
        output.WriteRawTag(34);
        output.WriteMessage(Time);
      }
      // RadialOffset is field 5 with fixed 32-bit type 5, so its tag is (5<<3)|5 = 45. A value of
      // -0.0F compares equal to 0F and is skipped too, so it reads back as +0.
      if (RadialOffset != 0F) {
        output.WriteRawTag(45);
        output.WriteFloat(RadialOffset);
      }
      if (Offset != 0F) {
        output.WriteRawTag(53);
        output.WriteFloat(Offset);
      }
      // Compensations uses field 8, so its tag is (8<<3)|2 = 66.
      if (compensations_ != null) {
        output.WriteRawTag(66);
        output.WriteMessage(Compensations);
      }
      // Unknown fields are appended after all known fields.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      int size = 0;
      if (sensorId_ != null) {
        // Each tag here is below 128, so it takes one byte; ComputeMessageSize adds the
        // sub-message's length prefix and body.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(SensorId);
      }
      if (batchId_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(BatchId);
      }
      if (scanOrientation_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ScanOrientation);
      }
      if (time_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(Time);
      }
      if (RadialOffset != 0F) {
        // A set float adds 5 bytes: one tag byte plus four fixed bytes.
        size += 1 + 4;
      }
      if (Offset != 0F) {
        size += 1 + 4;
      }
      if (compensations_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(Compensations);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(MeasurementInfo other) {
      // A null source leaves this instance unchanged.
      if (other == null) {
        return;
      }
      // A set sub-message is merged into the existing one field by field, not swapped in. If this
      // side is unset, an empty instance is created first so the merge has a target.
      if (other.sensorId_ != null) {
        if (sensorId_ == null) {
          SensorId = new global::LanreFen.HW.Common.Id();
        }
        SensorId.MergeFrom(other.SensorId);
      }
      if (other.batchId_ != null) {
        if (batchId_ == null) {
          BatchId = new global::LanreFen.HW.Common.Id();
        }
        BatchId.MergeFrom(other.BatchId);
      }
      if (other.scanOrientation_ != null) {
        if (scanOrientation_ == null) {
          ScanOrientation = new global::LanreFen.HW.Common.NormalVector();
        }
        ScanOrientation.MergeFrom(other.ScanOrientation);
      }
      if (other.time_ != null) {
        if (time_ == null) {
          Time = new global::Google.Protobuf.WellKnownTypes.Timestamp();
        }
        Time.MergeFrom(other.Time);
      }
      // A zero in the source looks the same as unset, so it never overwrites a value here; merging
      // Offset 0 into Offset 2.5 leaves 2.5.
      if (other.RadialOffset != 0F) {
        RadialOffset = other.RadialOffset;
      }
      if (other.Offset != 0F) {
        Offset = other.Offset;
      }
      if (other.compensations_ != null) {
        if (compensations_ == null) {
          Compensations = new global::LanreFen.HW.Common.CompensationSetDTO();
        }
        Compensations.MergeFrom(other.Compensations);
      }
      // UnknownFieldSet.MergeFrom returns the combined set, which may be a new object or null, so
      // the result is stored back.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      // Routes to the buffer parser, which calls InternalMergeFrom below.
      input.ReadRawMessage(this);
    }
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      // ReadTag returns 0 at the end of the input, which ends the loop.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Any tag not listed goes here and is kept as an unknown field instead of failing.
            // That includes a known field number sent with another wire type, such as field 5 as a
            // varint (tag 40).
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 10: {
            // A repeated occurrence of a message field merges into the instance already present
            // rather than replacing it.
            if (sensorId_ == null) {
              SensorId = new global::LanreFen.HW.Common.Id();
            }
            input.ReadMessage(SensorId);
            break;
          }
          case 18: {
            if (batchId_ == null) {
              BatchId = new global::LanreFen.HW.Common.Id();
            }
            input.ReadMessage(BatchId);
            break;
          }
          case 26: {
            if (scanOrientation_ == null) {
              ScanOrientation = new global::LanreFen.HW.Common.NormalVector();
            }
            input.ReadMessage(ScanOrientation);
            break;
          }
          case 34: {
            if (time_ == null) {
              Time = new global::Google.Protobuf.WellKnownTypes.Timestamp();
            }
            input.ReadMessage(Time);
            break;
          }
          case 45: {
            // A later occurrence of a float field overwrites the earlier one, so the last value on
            // the wire wins.
            RadialOffset = input.ReadFloat();
            break;
          }
          case 53: {
            Offset = input.ReadFloat();
            break;
          }
          case 66: {
            if (compensations_ == null) {
              Compensations = new global::LanreFen.HW.Common.CompensationSetDTO();
            }
            input.ReadMessage(Compensations);
            break;
          }
        }
      }
    }
  }
}
#endregion Designer generated code
