/*
 * Defines the protobuf message for a data request: a value type, a data field width and height,
 * and three repeated arrays of height, quality and intensity values. A caller fills the properties
 * and calls WriteTo. On the receive side, Parser builds an empty instance and MergeFrom reads the
 * tags into it. Fields at their zero default are never written, and unknown tags are kept so they
 * can be written back out.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {

  /// <summary>
  /// Represents a request with required data
  /// </summary>
  public sealed class DataRequest : pb::IMessage<DataRequest> {
    /// <summary>
    /// The factory returns a new empty message each time, so every ParseFrom call on Parser fills a
    /// fresh instance through MergeFrom(CodedInputStream).
    /// </summary>
    private static readonly pb::MessageParser<DataRequest> _parser = new pb::MessageParser<DataRequest>(() => new DataRequest());
    /// <summary>
    /// Stays null until MergeFrom meets a tag outside the switch. Keeping these fields means that
    /// re-serializing a message carries over data from a newer schema.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<DataRequest> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Position 29 in the file descriptor's message list. It must match where DataRequest sits in
      // the schema, or reflection and JSON formatting will describe the wrong message.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[29]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public DataRequest() {
    }

    /// <summary>
    /// Scalars are copied by value and the repeated fields are cloned, so adding to a clone's
    /// HeightData leaves the original's list unchanged.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public DataRequest(DataRequest other) : this() {
      typeOfValue_ = other.typeOfValue_;
      dataFieldsWidth_ = other.dataFieldsWidth_;
      dataFieldsHeight_ = other.dataFieldsHeight_;
      heightData_ = other.heightData_.Clone();
      qualityData_ = other.qualityData_.Clone();
      intensityData_ = other.intensityData_.Clone();
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public DataRequest Clone() {
      return new DataRequest(this);
    }

    /// <summary>Field number for the "TypeOfValue" field.</summary>
    public const int TypeOfValueFieldNumber = 1;
    /// <summary>
    /// LiveImage is value 0, the proto3 default. A request for LiveImage therefore writes no
    /// TypeOfValue bytes at all, and a reader sees the same value because the field is absent.
    /// </summary>
    private global::WLIRemote.DataRequest.Types.ValueType typeOfValue_ = global::WLIRemote.DataRequest.Types.ValueType.LiveImage;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.DataRequest.Types.ValueType TypeOfValue {
      get { return typeOfValue_; }
      set {
        typeOfValue_ = value;
      }
    }

    /// <summary>Field number for the "DataFieldsWidth" field.</summary>
    public const int DataFieldsWidthFieldNumber = 2;
    private uint dataFieldsWidth_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public uint DataFieldsWidth {
      get { return dataFieldsWidth_; }
      set {
        dataFieldsWidth_ = value;
      }
    }

    /// <summary>Field number for the "DataFieldsHeight" field.</summary>
    public const int DataFieldsHeightFieldNumber = 3;
    private uint dataFieldsHeight_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public uint DataFieldsHeight {
      get { return dataFieldsHeight_; }
      set {
        dataFieldsHeight_ = value;
      }
    }

    /// <summary>Field number for the "HeightData" field.</summary>
    public const int HeightDataFieldNumber = 4;
    /// <summary>
    /// Tag 34 is (4 &lt;&lt; 3) | 2, the length-delimited wire type, so non-empty height arrays are
    /// written packed.
    /// </summary>
    private static readonly pb::FieldCodec<float> _repeated_heightData_codec
        = pb::FieldCodec.ForFloat(34);
    private readonly pbc::RepeatedField<float> heightData_ = new pbc::RepeatedField<float>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<float> HeightData {
      get { return heightData_; }
    }

    /// <summary>Field number for the "QualityData" field.</summary>
    public const int QualityDataFieldNumber = 5;
    private static readonly pb::FieldCodec<float> _repeated_qualityData_codec
        = pb::FieldCodec.ForFloat(42);
    private readonly pbc::RepeatedField<float> qualityData_ = new pbc::RepeatedField<float>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<float> QualityData {
      get { return qualityData_; }
    }

    /// <summary>Field number for the "IntensityData" field.</summary>
    public const int IntensityDataFieldNumber = 6;
    private static readonly pb::FieldCodec<uint> _repeated_intensityData_codec
        = pb::FieldCodec.ForUInt32(50);
    private readonly pbc::RepeatedField<uint> intensityData_ = new pbc::RepeatedField<uint>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<uint> IntensityData {
      get { return intensityData_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as DataRequest);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(DataRequest other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (TypeOfValue != other.TypeOfValue) return false;
      if (DataFieldsWidth != other.DataFieldsWidth) return false;
      if (DataFieldsHeight != other.DataFieldsHeight) return false;
      if(!heightData_.Equals(other.heightData_)) return false;
      if(!qualityData_.Equals(other.qualityData_)) return false;
      if(!intensityData_.Equals(other.intensityData_)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Zero scalars are skipped so that an unset field and an explicit zero hash the same, which
      // matches Equals. The repeated lists always contribute.
      int hash = 1;
      if (TypeOfValue != 0) hash ^= TypeOfValue.GetHashCode();
      if (DataFieldsWidth != 0) hash ^= DataFieldsWidth.GetHashCode();
      if (DataFieldsHeight != 0) hash ^= DataFieldsHeight.GetHashCode();
      hash ^= heightData_.GetHashCode();
      hash ^= qualityData_.GetHashCode();
      hash ^= intensityData_.GetHashCode();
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
      // Tag 8 is (1 << 3) | 0, field 1 as a varint. Fields are written in field-number order.
      if (TypeOfValue != 0) {
        output.WriteRawTag(8);
        output.WriteEnum((int) TypeOfValue);
      }
      if (DataFieldsWidth != 0) {
        output.WriteRawTag(16);
        output.WriteUInt32(DataFieldsWidth);
      }
      if (DataFieldsHeight != 0) {
        output.WriteRawTag(24);
        output.WriteUInt32(DataFieldsHeight);
      }
      // An empty list writes nothing. A non-empty list writes its tag, the byte length, and then 4
      // bytes per float.
      heightData_.WriteTo(output, _repeated_heightData_codec);
      qualityData_.WriteTo(output, _repeated_qualityData_codec);
      intensityData_.WriteTo(output, _repeated_intensityData_codec);
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      if (TypeOfValue != 0) {
        // Each non-default scalar costs one tag byte plus its varint. For example, a
        // DataFieldsWidth of 300 needs a 2-byte varint, so it adds 3.
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) TypeOfValue);
      }
      if (DataFieldsWidth != 0) {
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(DataFieldsWidth);
      }
      if (DataFieldsHeight != 0) {
        size += 1 + pb::CodedOutputStream.ComputeUInt32Size(DataFieldsHeight);
      }
      // With packed encoding, three heights cost 1 tag byte, 1 length byte and 12 data bytes, 14
      // in all.
      size += heightData_.CalculateSize(_repeated_heightData_codec);
      size += qualityData_.CalculateSize(_repeated_qualityData_codec);
      size += intensityData_.CalculateSize(_repeated_intensityData_codec);
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(DataRequest other) {
      if (other == null) {
        return;
      }
      // Only non-zero values overwrite, so merging can never reset a field back to zero. The
      // repeated lists are appended, not replaced.
      if (other.TypeOfValue != 0) {
        TypeOfValue = other.TypeOfValue;
      }
      if (other.DataFieldsWidth != 0) {
        DataFieldsWidth = other.DataFieldsWidth;
      }
      if (other.DataFieldsHeight != 0) {
        DataFieldsHeight = other.DataFieldsHeight;
      }
      heightData_.Add(other.heightData_);
      qualityData_.Add(other.qualityData_);
      intensityData_.Add(other.intensityData_);
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // ReadTag returns 0 at the end of the input, which ends the loop. The whole stream is taken
      // as this one message.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Unrecognised tags are kept in _unknownFields instead of being dropped.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            // The cast keeps numbers outside ValueType as they are, so a value such as 12 is
            // stored without an error.
            TypeOfValue = (global::WLIRemote.DataRequest.Types.ValueType) input.ReadEnum();
            break;
          }
          case 16: {
            DataFieldsWidth = input.ReadUInt32();
            break;
          }
          case 24: {
            DataFieldsHeight = input.ReadUInt32();
            break;
          }
          // 34 is the packed form. 37 is (4 << 3) | 5, a single fixed32 float. Both forms are
          // accepted, and each adds to the same list.
          case 34:
          case 37: {
            heightData_.AddEntriesFrom(input, _repeated_heightData_codec);
            break;
          }
          case 42:
          case 45: {
            qualityData_.AddEntriesFrom(input, _repeated_qualityData_codec);
            break;
          }
          // 50 is packed, and 48 is (6 << 3) | 0, a single varint entry.
          case 50:
          case 48: {
            intensityData_.AddEntriesFrom(input, _repeated_intensityData_codec);
            break;
          }
        }
      }
    }

    #region Nested types
    /// <summary>Container for nested types declared in the DataRequest message type.</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static class Types {
      /// <summary>
      /// Also used as the TypeOfValue of DataResponse, so adding or renumbering a value changes
      /// both messages.
      /// </summary>
      public enum ValueType {
        [pbr::OriginalName("LIVE_IMAGE")] LiveImage = 0,
        [pbr::OriginalName("LIVE_IMAGE_STREAM")] LiveImageStream = 1,
        [pbr::OriginalName("HEIGHT_DATA")] HeightData = 2,
        [pbr::OriginalName("HEIGHT_DATA_STREAM")] HeightDataStream = 3,
        [pbr::OriginalName("SURFACE_DATA")] SurfaceData = 4,
        [pbr::OriginalName("STOP_STREAMING")] StopStreaming = 5,
        [pbr::OriginalName("GET_MEASUREMENT_RESULT_DATA")] GetMeasurementResultData = 6,
        [pbr::OriginalName("GET_EXTENDED_MEASUREMENT_RESULT_DATA")] GetExtendedMeasurementResultData = 7,
        [pbr::OriginalName("GET_MULTI_LAYER_MEASUREMENT_RESULT_DATA")] GetMultiLayerMeasurementResultData = 8,
        [pbr::OriginalName("GET_MULTI_LAYER_EXTENDED_MEASUREMENT_RESULT_DATA")] GetMultiLayerExtendedMeasurementResultData = 9,
      }

    }
    #endregion

  }

}

#endregion Designer generated code
