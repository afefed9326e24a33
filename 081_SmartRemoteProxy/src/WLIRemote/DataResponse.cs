/*
 * Defines the protobuf message for a data response: a value type, repeated height, quality and
 * intensity arrays, the data field width and height, and a float height offset. WriteTo and
 * CalculateSize must visit the same fields under the same conditions, or length-prefixed output
 * will disagree with the bytes actually written. MergeFrom(CodedInputStream) is what Parser uses
 * to fill a new instance. MergeFrom(DataResponse) combines two parsed messages, overwriting only
 * scalars that are not zero and appending the lists.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {

  /// <summary>
  /// Represents a response with the requested data
  /// </summary>
  public sealed class DataResponse : pb::IMessage<DataResponse> {
    /// <summary>
    /// Each parse starts from a new empty DataResponse produced by this factory.
    /// </summary>
    private static readonly pb::MessageParser<DataResponse> _parser = new pb::MessageParser<DataResponse>(() => new DataResponse());
    /// <summary>
    /// Null until an unrecognised tag is read. Its contents are written back by WriteTo and counted
    /// by CalculateSize.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<DataResponse> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Position 30 in the file descriptor's message list, directly after DataRequest at 29.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[30]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public DataResponse() {
    }

    /// <summary>
    /// The lists are cloned, so changes to a copy's arrays do not reach the original.
    /// HeightDataOffset, like the other scalars, is copied by value.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public DataResponse(DataResponse other) : this() {
      typeOfValue_ = other.typeOfValue_;
      heightData_ = other.heightData_.Clone();
      qualityData_ = other.qualityData_.Clone();
      intensityData_ = other.intensityData_.Clone();
      dataFieldsWidth_ = other.dataFieldsWidth_;
      dataFieldsHeight_ = other.dataFieldsHeight_;
      heightDataOffset_ = other.heightDataOffset_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public DataResponse Clone() {
      return new DataResponse(this);
    }

    /// <summary>Field number for the "TypeOfValue" field.</summary>
    public const int TypeOfValueFieldNumber = 1;
    /// <summary>
    /// This reuses DataRequest's ValueType enum, so a response's type is read with the same numbers
    /// as the request's.
    /// </summary>
    private global::WLIRemote.DataRequest.Types.ValueType typeOfValue_ = global::WLIRemote.DataRequest.Types.ValueType.LiveImage;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.DataRequest.Types.ValueType TypeOfValue {
      get { return typeOfValue_; }
      set {
        typeOfValue_ = value;
      }
    }

    /// <summary>Field number for the "HeightData" field.</summary>
    public const int HeightDataFieldNumber = 2;
    /// <summary>
    /// Tag 18 is (2 &lt;&lt; 3) | 2, the packed form for field 2.
    /// </summary>
    private static readonly pb::FieldCodec<float> _repeated_heightData_codec
        = pb::FieldCodec.ForFloat(18);
    private readonly pbc::RepeatedField<float> heightData_ = new pbc::RepeatedField<float>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<float> HeightData {
      get { return heightData_; }
    }

    /// <summary>Field number for the "QualityData" field.</summary>
    public const int QualityDataFieldNumber = 3;
    private static readonly pb::FieldCodec<float> _repeated_qualityData_codec
        = pb::FieldCodec.ForFloat(26);
    private readonly pbc::RepeatedField<float> qualityData_ = new pbc::RepeatedField<float>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<float> QualityData {
      get { return qualityData_; }
    }

    /// <summary>Field number for the "IntensityData" field.</summary>
    public const int IntensityDataFieldNumber = 4;
    private static readonly pb::FieldCodec<uint> _repeated_intensityData_codec
        = pb::FieldCodec.ForUInt32(34);
    private readonly pbc::RepeatedField<uint> intensityData_ = new pbc::RepeatedField<uint>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<uint> IntensityData {
      get { return intensityData_; }
    }

    /// <summary>Field number for the "DataFieldsWidth" field.</summary>
    public const int DataFieldsWidthFieldNumber = 5;
    private uint dataFieldsWidth_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public uint DataFieldsWidth {
      get { return dataFieldsWidth_; }
      set {
        dataFieldsWidth_ = value;
      }
    }

    /// <summary>Field number for the "DataFieldsHeight" field.</summary>
    public const int DataFieldsHeightFieldNumber = 6;
    private uint dataFieldsHeight_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public uint DataFieldsHeight {
      get { return dataFieldsHeight_; }
      set {
        dataFieldsHeight_ = value;
      }
    }

    /// <summary>Field number for the "HeightDataOffset" field.</summary>
    public const int HeightDataOffsetFieldNumber = 7;
    /// <summary>
    /// Field 7 is a fixed 32-bit float on the wire. It is written only when it compares unequal to
    /// 0F.
    /// </summary>
    private float heightDataOffset_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public float HeightDataOffset {
      get { return heightDataOffset_; }
      set {
        heightDataOffset_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as DataResponse);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(DataResponse other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (TypeOfValue != other.TypeOfValue) return false;
      if(!heightData_.Equals(other.heightData_)) return false;
      if(!qualityData_.Equals(other.qualityData_)) return false;
      if(!intensityData_.Equals(other.intensityData_)) return false;
      if (DataFieldsWidth != other.DataFieldsWidth) return false;
      if (DataFieldsHeight != other.DataFieldsHeight) return false;
      // The offset is compared bit by bit, not with ==. Two NaNs with the same bits are equal, but
      // 0.0 and -0.0 are not.
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(HeightDataOffset, other.HeightDataOffset)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      int hash = 1;
      if (TypeOfValue != 0) hash ^= TypeOfValue.GetHashCode();
      hash ^= heightData_.GetHashCode();
      hash ^= qualityData_.GetHashCode();
      hash ^= intensityData_.GetHashCode();
      if (DataFieldsWidth != 0) hash ^= DataFieldsWidth.GetHashCode();
      if (DataFieldsHeight != 0) hash ^= DataFieldsHeight.GetHashCode();
      // This uses the same bitwise comparer as Equals, so equal messages give equal hashes even
      // when the offset is NaN.
      if (HeightDataOffset != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(HeightDataOffset);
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
      // Fields are written in field-number order: the type, then the three arrays, width, height
      // and offset. Zero scalars and empty lists add no bytes.
      if (TypeOfValue != 0) {
        output.WriteRawTag(8);
        output.WriteEnum((int) TypeOfValue);
      }
      heightData_.WriteTo(output, _repeated_heightData_codec);
      qualityData_.WriteTo(output, _repeated_qualityData_codec);
      intensityData_.WriteTo(output, _repeated_intensityData_codec);
      if (DataFieldsWidth != 0) {
        // 40 is (5 << 3) | 0 and 48 is (6 << 3) | 0, both varints.
        output.WriteRawTag(40);
        output.WriteUInt32(DataFieldsWidth);
      }
      if (DataFieldsHeight != 0) {
        output.WriteRawTag(48);
        output.WriteUInt32(DataFieldsHeight);
      }
      // -0.0 == 0F is true, so a negative-zero offset is not written and reads back as +0.0. A NaN
      // offset is written.
      if (HeightDataOffset != 0F) {
        // 61 is (7 << 3) | 5, the fixed32 wire type.
        output.WriteRawTag(61);
        output.WriteFloat(HeightDataOffset);
      }
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      if (TypeOfValue != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
      }
      size += heightData_.CalculateSize(_repeated_heightData_codec);
      size += qualityData_.CalculateSize(_repeated_qualityData_codec);
      size += intensityData_.CalculateSize(_repeated_intensityData_codec);
      // For example, a width of 1024 needs a 2-byte varint, so it adds 3 bytes. A height of 100
      // fits in 1 byte and adds 2.
      if (DataFieldsWidth != 0) {
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(DataFieldsWidth);
      }
      if (DataFieldsHeight != 0) {
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(DataFieldsHeight);
      }
      // A float always takes 4 bytes plus a 1-byte tag, so any written offset adds 5 regardless of
      // its value.
      if (HeightDataOffset != 0F) {
        size += 1 + 4;
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(DataResponse other) {
      if (other == null) {
        return;
      }
      // A zero type, width, height or offset in the other message leaves this one unchanged. The
      // arrays are appended, so merging two 3-entry responses leaves 6 heights.
      if (other.TypeOfValue != 0) {
        TypeOfValue = other.TypeOfValue;
      }
      heightData_.Add(other.heightData_);
      qualityData_.Add(other.qualityData_);
      intensityData_.Add(other.intensityData_);
      if (other.DataFieldsWidth != 0) {
        DataFieldsWidth = other.DataFieldsWidth;
      }
      if (other.DataFieldsHeight != 0) {
        DataFieldsHeight = other.DataFieldsHeight;
      }
      if (other.HeightDataOffset != 0F) {
        HeightDataOffset = other.HeightDataOffset;
      }
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // The loop reads tags until ReadTag returns 0 at the end of the input.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Unknown tags are preserved so the message can be re-serialized without losing them.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            TypeOfValue = (global::WLIRemote.DataRequest.Types.ValueType) input.ReadEnum();
            break;
          }
          // 18 is the packed form. 21 is (2 << 3) | 5, a single float. Either form adds to
          // HeightData.
          case 18:
          case 21: {
            heightData_.AddEntriesFrom(input, _repeated_heightData_codec);
            break;
          }
          // 26 is packed and 29 is a single float, both for QualityData.
          case 26:
          case 29: {
            qualityData_.AddEntriesFrom(input, _repeated_qualityData_codec);
            break;
          }
          // 34 is packed and 32 is (4 << 3) | 0, a single varint entry for IntensityData.
          case 34:
          case 32: {
            intensityData_.AddEntriesFrom(input, _repeated_intensityData_codec);
            break;
          }
          case 40: {
            DataFieldsWidth = input.ReadUInt32();
            break;
          }
          case 48: {
            DataFieldsHeight = input.ReadUInt32();
            break;
          }
          // ReadFloat reads 4 little-endian bytes. Unlike MergeFrom(DataResponse), this step
          // stores the value even when it is 0.
          case 61: {
            HeightDataOffset = input.ReadFloat();
            break;
          }
        }
      }
    }
  }
}

#endregion Designer generated code
