/*
 * Holds a set of scan-range search settings (two doubles, four ints and four flags) as a Protocol
 * Buffers message that can be copied, compared, hashed, written to and read from the protobuf
 * binary wire format. Data comes in through the static Parser, through MergeFrom on a stream, or
 * through MergeFrom on another instance, and goes out through WriteTo, whose byte count
 * CalculateSize predicts by making the same field-by-field tests. WriteTo, CalculateSize,
 * MergeFrom(other) and GetHashCode all skip a field that holds its default (0, 0.0 or false). Tags
 * that this class does not recognise are kept in _unknownFields and written back out after the
 * known fields.
 */
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;

namespace WLIRemote {

public sealed class ScanRangeSearchParameter : pb::IMessage<ScanRangeSearchParameter>
    , global::System.IEquatable<ScanRangeSearchParameter>
    , pb::IDeepCloneable<ScanRangeSearchParameter> {
  /// <summary>
  /// The shared parser's factory makes an empty instance for it to fill, so every parsed message
  /// starts with all fields at their defaults.
  /// </summary>
  private static readonly pb::MessageParser<ScanRangeSearchParameter> _parser = new pb::MessageParser<ScanRangeSearchParameter>(() => new ScanRangeSearchParameter());
  /// <summary>
  /// Holds the fields read from input whose tags are not handled below. It stays null until one is
  /// seen, and every use below either checks for null or passes it to an UnknownFieldSet helper.
  /// </summary>
  private pb::UnknownFieldSet _unknownFields;

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pb::MessageParser<ScanRangeSearchParameter> Parser {
    get { return _parser; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public static pbr::MessageDescriptor Descriptor {
    // The descriptor is looked up by its position 18 in the reflection class's message list, so
    // that list's order must match this index.
    get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[18]; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  pbr::MessageDescriptor pb::IMessage.Descriptor {
    get { return Descriptor; }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ScanRangeSearchParameter() {
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ScanRangeSearchParameter(ScanRangeSearchParameter other) : this() {
    enlargementBelowRangeMinimum_ = other.enlargementBelowRangeMinimum_;
    enlargementAboveRangeMaximum_ = other.enlargementAboveRangeMaximum_;
    usedValidPixels_ = other.usedValidPixels_;
    stepSizeMultiplier_ = other.stepSizeMultiplier_;
    startPositionRelativeToCurrent_ = other.startPositionRelativeToCurrent_;
    endPositionRelativeToCurrent_ = other.endPositionRelativeToCurrent_;
    useCompleteScanRange_ = other.useCompleteScanRange_;
    resetScanRangeAfterMeasurement_ = other.resetScanRangeAfterMeasurement_;
    startMeasAfterSearch_ = other.startMeasAfterSearch_;
    enableScanRangeSearch_ = other.enableScanRangeSearch_;
    _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public ScanRangeSearchParameter Clone() {
    // Delegates to the copy constructor, so any new field must also be added there.
    return new ScanRangeSearchParameter(this);
  }

  /// <summary>Field number for the "EnlargementBelowRangeMinimum" field.</summary>
  public const int EnlargementBelowRangeMinimumFieldNumber = 1;
  /// <summary>
  /// Encoded as an 8-byte fixed double under tag 9, which is field number 1 shifted left by 3 and
  /// ORed with wire type 1. 0.0 is the default and is never written.
  /// </summary>
  private double enlargementBelowRangeMinimum_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double EnlargementBelowRangeMinimum {
    get { return enlargementBelowRangeMinimum_; }
    set {
      enlargementBelowRangeMinimum_ = value;
    }
  }

  /// <summary>Field number for the "EnlargementAboveRangeMaximum" field.</summary>
  public const int EnlargementAboveRangeMaximumFieldNumber = 2;
  private double enlargementAboveRangeMaximum_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public double EnlargementAboveRangeMaximum {
    get { return enlargementAboveRangeMaximum_; }
    set {
      enlargementAboveRangeMaximum_ = value;
    }
  }

  /// <summary>Field number for the "UsedValidPixels" field.</summary>
  public const int UsedValidPixelsFieldNumber = 3;
  /// <summary>
  /// Encoded as a varint under tag 24 (field 3, wire type 0). Under protobuf int32 rules a negative
  /// value takes ten bytes.
  /// </summary>
  private int usedValidPixels_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int UsedValidPixels {
    get { return usedValidPixels_; }
    set {
      usedValidPixels_ = value;
    }
  }

  /// <summary>Field number for the "StepSizeMultiplier" field.</summary>
  public const int StepSizeMultiplierFieldNumber = 4;
  private int stepSizeMultiplier_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int StepSizeMultiplier {
    get { return stepSizeMultiplier_; }
    set {
      stepSizeMultiplier_ = value;
    }
  }

  /// <summary>Field number for the "StartPositionRelativeToCurrent" field.</summary>
  public const int StartPositionRelativeToCurrentFieldNumber = 5;
  /// <summary>
  /// Nothing in this class checks that the start value is below the end value, or relates either
  /// one to the range flags.
  /// </summary>
  private int startPositionRelativeToCurrent_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int StartPositionRelativeToCurrent {
    get { return startPositionRelativeToCurrent_; }
    set {
      startPositionRelativeToCurrent_ = value;
    }
  }

  /// <summary>Field number for the "EndPositionRelativeToCurrent" field.</summary>
  public const int EndPositionRelativeToCurrentFieldNumber = 6;
  private int endPositionRelativeToCurrent_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int EndPositionRelativeToCurrent {
    get { return endPositionRelativeToCurrent_; }
    set {
      endPositionRelativeToCurrent_ = value;
    }
  }

  /// <summary>Field number for the "UseCompleteScanRange" field.</summary>
  public const int UseCompleteScanRangeFieldNumber = 7;
  /// <summary>
  /// Each of the four flags, fields 7 to 10, is a one-byte varint under tags 56, 64, 72 and 80.
  /// </summary>
  private bool useCompleteScanRange_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool UseCompleteScanRange {
    get { return useCompleteScanRange_; }
    set {
      useCompleteScanRange_ = value;
    }
  }

  /// <summary>Field number for the "ResetScanRangeAfterMeasurement" field.</summary>
  public const int ResetScanRangeAfterMeasurementFieldNumber = 8;
  private bool resetScanRangeAfterMeasurement_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool ResetScanRangeAfterMeasurement {
    get { return resetScanRangeAfterMeasurement_; }
    set {
      resetScanRangeAfterMeasurement_ = value;
    }
  }

  /// <summary>Field number for the "StartMeasAfterSearch" field.</summary>
  public const int StartMeasAfterSearchFieldNumber = 9;
  private bool startMeasAfterSearch_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool StartMeasAfterSearch {
    get { return startMeasAfterSearch_; }
    set {
      startMeasAfterSearch_ = value;
    }
  }

  /// <summary>Field number for the "EnableScanRangeSearch" field.</summary>
  public const int EnableScanRangeSearchFieldNumber = 10;
  private bool enableScanRangeSearch_;
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool EnableScanRangeSearch {
    get { return enableScanRangeSearch_; }
    set {
      enableScanRangeSearch_ = value;
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override bool Equals(object other) {
    // Any object that is not a ScanRangeSearchParameter becomes null through the as cast, so the
    // typed overload returns false.
    return Equals(other as ScanRangeSearchParameter);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public bool Equals(ScanRangeSearchParameter other) {
    if (ReferenceEquals(other, null)) {
      return false;
    }
    if (ReferenceEquals(other, this)) {
      return true;
    }
    // Doubles are compared by their bit patterns, so two NaNs with the same bits count as equal,
    // while 0.0 and -0.0 count as different.
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(EnlargementBelowRangeMinimum, other.EnlargementBelowRangeMinimum)) return false;
    if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(EnlargementAboveRangeMaximum, other.EnlargementAboveRangeMaximum)) return false;
    if (UsedValidPixels != other.UsedValidPixels) return false;
    if (StepSizeMultiplier != other.StepSizeMultiplier) return false;
    if (StartPositionRelativeToCurrent != other.StartPositionRelativeToCurrent) return false;
    if (EndPositionRelativeToCurrent != other.EndPositionRelativeToCurrent) return false;
    if (UseCompleteScanRange != other.UseCompleteScanRange) return false;
    if (ResetScanRangeAfterMeasurement != other.ResetScanRangeAfterMeasurement) return false;
    if (StartMeasAfterSearch != other.StartMeasAfterSearch) return false;
    if (EnableScanRangeSearch != other.EnableScanRangeSearch) return false;
    // The static object.Equals treats two null sets as equal, so the unknown fields must match as
    // well as the known ones.
    return Equals(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override int GetHashCode() {
    // XORs the hashes of the non-default fields onto a seed of 1. Equal messages have equal
    // fields, so they always produce equal hashes.
    int hash = 1;
    if (EnlargementBelowRangeMinimum != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(EnlargementBelowRangeMinimum);
    if (EnlargementAboveRangeMaximum != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(EnlargementAboveRangeMaximum);
    if (UsedValidPixels != 0) hash ^= UsedValidPixels.GetHashCode();
    if (StepSizeMultiplier != 0) hash ^= StepSizeMultiplier.GetHashCode();
    if (StartPositionRelativeToCurrent != 0) hash ^= StartPositionRelativeToCurrent.GetHashCode();
    if (EndPositionRelativeToCurrent != 0) hash ^= EndPositionRelativeToCurrent.GetHashCode();
    if (UseCompleteScanRange != false) hash ^= UseCompleteScanRange.GetHashCode();
    if (ResetScanRangeAfterMeasurement != false) hash ^= ResetScanRangeAfterMeasurement.GetHashCode();
    if (StartMeasAfterSearch != false) hash ^= StartMeasAfterSearch.GetHashCode();
    if (EnableScanRangeSearch != false) hash ^= EnableScanRangeSearch.GetHashCode();
    if (_unknownFields != null) {
      hash ^= _unknownFields.GetHashCode();
    }
    return hash;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public override string ToString() {
    // Produces JSON text for diagnostics; it is not used for the wire format.
    return pb::JsonFormatter.ToDiagnosticString(this);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void WriteTo(pb::CodedOutputStream output) {
    // Fields are written in ascending field-number order, each only when it is non-default. A
    // message with every field at its default and no unknown fields writes zero bytes.
    if (EnlargementBelowRangeMinimum != 0D) {
      output.WriteRawTag(9);
      output.WriteDouble(EnlargementBelowRangeMinimum);
    }
    if (EnlargementAboveRangeMaximum != 0D) {
      // Tag 17 is (2 << 3) | 1, which is field 2 with the same 8-byte fixed wire type as field 1.
      output.WriteRawTag(17);
      output.WriteDouble(EnlargementAboveRangeMaximum);
    }
    if (UsedValidPixels != 0) {
      output.WriteRawTag(24);
      output.WriteInt32(UsedValidPixels);
    }
    if (StepSizeMultiplier != 0) {
      output.WriteRawTag(32);
      output.WriteInt32(StepSizeMultiplier);
    }
    if (StartPositionRelativeToCurrent != 0) {
      output.WriteRawTag(40);
      output.WriteInt32(StartPositionRelativeToCurrent);
    }
    if (EndPositionRelativeToCurrent != 0) {
      output.WriteRawTag(48);
      output.WriteInt32(EndPositionRelativeToCurrent);
    }
    if (UseCompleteScanRange != false) {
      output.WriteRawTag(56);
      output.WriteBool(UseCompleteScanRange);
    }
    if (ResetScanRangeAfterMeasurement != false) {
      output.WriteRawTag(64);
      output.WriteBool(ResetScanRangeAfterMeasurement);
    }
    if (StartMeasAfterSearch != false) {
      output.WriteRawTag(72);
      output.WriteBool(StartMeasAfterSearch);
    }
    if (EnableScanRangeSearch != false) {
      output.WriteRawTag(80);
      output.WriteBool(EnableScanRangeSearch);
    }
    // Unknown fields are appended after the known ones, so data this class cannot interpret
    // survives a read-then-write round trip.
    if (_unknownFields != null) {
      _unknownFields.WriteTo(output);
    }
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public int CalculateSize() {
    // Must repeat WriteTo's tests exactly, because callers use the result to size the output.
    // Every field number is below 16, so each tag here fits in a single byte.
    int size = 0;
    if (EnlargementBelowRangeMinimum != 0D) {
      // One tag byte plus the 8 fixed bytes of a double.
      size += 1 + 8;
    }
    if (EnlargementAboveRangeMaximum != 0D) {
      size += 1 + 8;
    }
    if (UsedValidPixels != 0) {
      // One tag byte plus the varint length of the value. For example, 5 needs 1 byte (2 in
      // total), 300 needs 2 bytes (3 in total), and any negative value needs 10 bytes (11 in
      // total).
      size += 1 + pb::CodedOutputStream.ComputeInt32Size(UsedValidPixels);
    }
    if (StepSizeMultiplier != 0) {
      size += 1 + pb::CodedOutputStream.ComputeInt32Size(StepSizeMultiplier);
    }
    if (StartPositionRelativeToCurrent != 0) {
      size += 1 + pb::CodedOutputStream.ComputeInt32Size(StartPositionRelativeToCurrent);
    }
    if (EndPositionRelativeToCurrent != 0) {
      size += 1 + pb::CodedOutputStream.ComputeInt32Size(EndPositionRelativeToCurrent);
    }
    if (UseCompleteScanRange != false) {
      // One tag byte plus one byte for the value true; false is never written.
      size += 1 + 1;
    }
    if (ResetScanRangeAfterMeasurement != false) {
      size += 1 + 1;
    }
    if (StartMeasAfterSearch != false) {
      size += 1 + 1;
    }
    if (EnableScanRangeSearch != false) {
      size += 1 + 1;
    }
    if (_unknownFields != null) {
      size += _unknownFields.CalculateSize();
    }
    return size;
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(ScanRangeSearchParameter other) {
    // Merging null is a no-op and leaves every field as it was.
    if (other == null) {
      return;
    }
    // Only non-default values overwrite, so merging can never reset a field to 0 or false. For
    // example, merging a message whose UsedValidPixels is 0 into one holding 7 leaves 7.
    if (other.EnlargementBelowRangeMinimum != 0D) {
      EnlargementBelowRangeMinimum = other.EnlargementBelowRangeMinimum;
    }
    if (other.EnlargementAboveRangeMaximum != 0D) {
      EnlargementAboveRangeMaximum = other.EnlargementAboveRangeMaximum;
    }
    if (other.UsedValidPixels != 0) {
      UsedValidPixels = other.UsedValidPixels;
    }
    if (other.StepSizeMultiplier != 0) {
      StepSizeMultiplier = other.StepSizeMultiplier;
    }
    if (other.StartPositionRelativeToCurrent != 0) {
      StartPositionRelativeToCurrent = other.StartPositionRelativeToCurrent;
    }
    if (other.EndPositionRelativeToCurrent != 0) {
      EndPositionRelativeToCurrent = other.EndPositionRelativeToCurrent;
    }
    if (other.UseCompleteScanRange != false) {
      UseCompleteScanRange = other.UseCompleteScanRange;
    }
    if (other.ResetScanRangeAfterMeasurement != false) {
      ResetScanRangeAfterMeasurement = other.ResetScanRangeAfterMeasurement;
    }
    if (other.StartMeasAfterSearch != false) {
      StartMeasAfterSearch = other.StartMeasAfterSearch;
    }
    if (other.EnableScanRangeSearch != false) {
      EnableScanRangeSearch = other.EnableScanRangeSearch;
    }
    // Combines both unknown-field sets. The result stays null only if both inputs are null.
    _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
  }

  [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
  public void MergeFrom(pb::CodedInputStream input) {
    uint tag;
    // ReadTag returns 0 at the end of the input, which ends the loop. Fields absent from the input
    // keep their current values, and if a tag appears twice, the last value read wins.
    while ((tag = input.ReadTag()) != 0) {
    switch(tag) {
        default:
          // Unrecognised tags are stored rather than rejected. This includes a known field number
          // that arrives with a different wire type, such as field 3 sent as tag 26, i.e. (3 << 3)
          // | 2.
          _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
          break;
        case 9: {
          // Unlike MergeFrom(other), this assigns even a 0.0 read from the stream, so an
          // explicitly sent default does overwrite.
          EnlargementBelowRangeMinimum = input.ReadDouble();
          break;
        }
        case 17: {
          EnlargementAboveRangeMaximum = input.ReadDouble();
          break;
        }
        case 24: {
          // The value is read as a varint and stored as a 32-bit int, matching the encoding
          // WriteInt32 uses for negative values.
          UsedValidPixels = input.ReadInt32();
          break;
        }
        case 32: {
          StepSizeMultiplier = input.ReadInt32();
          break;
        }
        case 40: {
          StartPositionRelativeToCurrent = input.ReadInt32();
          break;
        }
        case 48: {
          EndPositionRelativeToCurrent = input.ReadInt32();
          break;
        }
        case 56: {
          // Any nonzero varint is read as true.
          UseCompleteScanRange = input.ReadBool();
          break;
        }
        case 64: {
          ResetScanRangeAfterMeasurement = input.ReadBool();
          break;
        }
        case 72: {
          StartMeasAfterSearch = input.ReadBool();
          break;
        }
        case 80: {
          EnableScanRangeSearch = input.ReadBool();
          break;
        }
      }
    }
  }

}

}
