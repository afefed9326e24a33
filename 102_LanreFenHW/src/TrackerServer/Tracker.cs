/*
 * Defines two protocol buffer message types: one carrying a set of status flags, a locked device
 * type, a face id, a serial number, a reflector Point and probe tip offset and sizes, and one
 * carrying a feature id, an optional name and a measured Point. Each class keeps its fields in
 * private backing members, and the same field list drives Clone, Equals, GetHashCode,
 * CalculateSize, the binary writer and the tag-switch reader, so a change to one field must be
 * made in all of them. Writing runs WriteTo, then CodedOutputStream.WriteRawMessage, then
 * InternalWriteTo. Parsing runs through the static Parser or MergeFrom(CodedInputStream), then
 * ReadRawMessage, then InternalMergeFrom. Fields at their default value are neither written nor
 * hashed, and tags the reader does not recognize are kept in _unknownFields and written back after
 * the known fields.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.TrackerServer {

  /// <summary>
  /// Sensor Status
  /// </summary>
  public sealed class SensorStatus : pb::IMessage<SensorStatus>, pb::IBufferMessage {
    /// <summary>
    /// One shared parser for the type; its factory builds an empty SensorStatus, which parsing then
    /// fills through InternalMergeFrom, so parsed messages start from all-default values.
    /// </summary>
    private static readonly pb::MessageParser<SensorStatus> _parser = new pb::MessageParser<SensorStatus>(() => new SensorStatus());
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<SensorStatus> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Index 0 ties this class to the first message type in the reflection descriptor; the index
      // must match that message's position there, or reflection and ToString would describe the
      // wrong fields.
      get { return global::LanreFen.HW.TrackerServer.TrackerReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    /// <summary>
    /// Holds fields read from input whose tags this class does not recognize; it stays null until
    /// the first such field arrives. It takes part in equality, hashing, sizing and writing, so
    /// unrecognized data survives a parse-then-write round trip.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public SensorStatus() {
    }

    /// <summary>
    /// Copy constructor behind Clone: scalars and strings are assigned directly, strings being
    /// immutable, while the two nested messages go through their own Clone so the copy does not
    /// hold the source's instances; a null nested message stays null.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public SensorStatus(SensorStatus other) : this() {
      is6DStatusValid_ = other.is6DStatusValid_;
      isLaserLocked_ = other.isLaserLocked_;
      isReadyToMove_ = other.isReadyToMove_;
      isScannerReady_ = other.isScannerReady_;
      isScannerStarted_ = other.isScannerStarted_;
      isMeasuring_ = other.isMeasuring_;
      lockedProb_ = other.lockedProb_;
      activeFaceId_ = other.activeFaceId_;
      lockedProbSerialNum_ = other.lockedProbSerialNum_;
      reflectorPosition_ = other.reflectorPosition_ != null ? other.reflectorPosition_.Clone() : null;
      tipSerialNumber_ = other.tipSerialNumber_;
      tipOffset_ = other.tipOffset_ != null ? other.tipOffset_.Clone() : null;
      tipLenght_ = other.tipLenght_;
      tipBallRadius_ = other.tipBallRadius_;
      tipShaftDiameter_ = other.tipShaftDiameter_;
      // The unknown fields are cloned too, so later merges into one instance's set do not reach
      // the other.
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public SensorStatus Clone() {
      return new SensorStatus(this);
    }

    /// <summary>Field number for the "Is6DStatusValid" field.</summary>
    public const int Is6DStatusValidFieldNumber = 1;
    /// <summary>
    /// Defaults to false; like every scalar here, a value equal to its default is left off the
    /// wire, skipped by the hash and never copied by MergeFrom.
    /// </summary>
    private bool is6DStatusValid_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Is6DStatusValid {
      get { return is6DStatusValid_; }
      set {
        is6DStatusValid_ = value;
      }
    }

    /// <summary>Field number for the "IsLaserLocked" field.</summary>
    public const int IsLaserLockedFieldNumber = 2;
    private bool isLaserLocked_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool IsLaserLocked {
      get { return isLaserLocked_; }
      set {
        isLaserLocked_ = value;
      }
    }

    /// <summary>Field number for the "IsReadyToMove" field.</summary>
    public const int IsReadyToMoveFieldNumber = 3;
    private bool isReadyToMove_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool IsReadyToMove {
      get { return isReadyToMove_; }
      set {
        isReadyToMove_ = value;
      }
    }

    /// <summary>Field number for the "IsScannerReady" field.</summary>
    public const int IsScannerReadyFieldNumber = 4;
    private bool isScannerReady_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool IsScannerReady {
      get { return isScannerReady_; }
      set {
        isScannerReady_ = value;
      }
    }

    /// <summary>Field number for the "IsScannerStarted" field.</summary>
    public const int IsScannerStartedFieldNumber = 5;
    private bool isScannerStarted_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool IsScannerStarted {
      get { return isScannerStarted_; }
      set {
        isScannerStarted_ = value;
      }
    }

    /// <summary>Field number for the "IsMeasuring" field.</summary>
    public const int IsMeasuringFieldNumber = 6;
    private bool isMeasuring_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool IsMeasuring {
      get { return isMeasuring_; }
      set {
        isMeasuring_ = value;
      }
    }

    /// <summary>Field number for the "LockedProb" field.</summary>
    public const int LockedProbFieldNumber = 7;
    /// <summary>
    /// Starts at enum value 0. Reading casts the raw int straight to DeviceType, so a number with
    /// no named member is kept as that number rather than rejected.
    /// </summary>
    private global::LanreFen.HW.TrackerServer.DeviceType lockedProb_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.TrackerServer.DeviceType LockedProb {
      get { return lockedProb_; }
      set {
        lockedProb_ = value;
      }
    }

    /// <summary>Field number for the "ActiveFaceId" field.</summary>
    public const int ActiveFaceIdFieldNumber = 8;
    /// <summary>
    /// A value of 0 is treated as unset and not written; any other value, negatives included, is
    /// written.
    /// </summary>
    private int activeFaceId_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int ActiveFaceId {
      get { return activeFaceId_; }
      set {
        activeFaceId_ = value;
      }
    }

    /// <summary>Field number for the "LockedProbSerialNum" field.</summary>
    public const int LockedProbSerialNumFieldNumber = 9;
    /// <summary>
    /// Never null: it starts empty and the setter throws on null. An empty string counts as unset
    /// and is not written.
    /// </summary>
    private string lockedProbSerialNum_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string LockedProbSerialNum {
      get { return lockedProbSerialNum_; }
      set {
        lockedProbSerialNum_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "ReflectorPosition" field.</summary>
    public const int ReflectorPositionFieldNumber = 10;
    /// <summary>
    /// Null means the field is absent; the setter accepts null, which clears it, and reading or
    /// merging creates the Point on demand before filling it.
    /// </summary>
    private global::LanreFen.HW.Common.Point reflectorPosition_;
    /// <summary>
    /// query the reflector xyz position for pre scan and pre measurement check
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Point ReflectorPosition {
      get { return reflectorPosition_; }
      set {
        reflectorPosition_ = value;
      }
    }

    /// <summary>Field number for the "TipSerialNumber" field.</summary>
    public const int TipSerialNumberFieldNumber = 11;
    /// <summary>
    /// Same rules as lockedProbSerialNum_: never null, and empty means not written.
    /// </summary>
    private string tipSerialNumber_ = "";
    /// <summary>
    /// For removable probe tip, and for measurement usage.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string TipSerialNumber {
      get { return tipSerialNumber_; }
      set {
        tipSerialNumber_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "TipOffset" field.</summary>
    public const int TipOffsetFieldNumber = 12;
    /// <summary>
    /// Same null-as-absent rule as reflectorPosition_. A non-null but empty Position6D is still
    /// written, as its tag plus a zero length byte, because presence is judged by null and not by
    /// content.
    /// </summary>
    private global::LanreFen.HW.Common.Position6D tipOffset_;
    /// <summary>
    /// For removable probe tip, and for measurement usage.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Position6D TipOffset {
      get { return tipOffset_; }
      set {
        tipOffset_ = value;
      }
    }

    /// <summary>Field number for the "TipLenght" field.</summary>
    public const int TipLenghtFieldNumber = 13;
    /// <summary>
    /// Single-precision value; on the wire it always takes a fixed 4 bytes after its one-byte tag,
    /// whatever its magnitude.
    /// </summary>
    private float tipLenght_;
    /// <summary>
    /// For removable probe tip, and for measurement usage.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public float TipLenght {
      get { return tipLenght_; }
      set {
        tipLenght_ = value;
      }
    }

    /// <summary>Field number for the "TipBallRadius" field.</summary>
    public const int TipBallRadiusFieldNumber = 14;
    private float tipBallRadius_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public float TipBallRadius {
      get { return tipBallRadius_; }
      set {
        tipBallRadius_ = value;
      }
    }

    /// <summary>Field number for the "TipShaftDiameter" field.</summary>
    public const int TipShaftDiameterFieldNumber = 15;
    private float tipShaftDiameter_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public float TipShaftDiameter {
      get { return tipShaftDiameter_; }
      set {
        tipShaftDiameter_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as SensorStatus);
    }

    /// <summary>
    /// Compares field by field in field-number order and stops at the first difference. Strings
    /// compare by value; nested messages go through object.Equals, so two nulls match but null
    /// against an empty message does not.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(SensorStatus other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (Is6DStatusValid != other.Is6DStatusValid) return false;
      if (IsLaserLocked != other.IsLaserLocked) return false;
      if (IsReadyToMove != other.IsReadyToMove) return false;
      if (IsScannerReady != other.IsScannerReady) return false;
      if (IsScannerStarted != other.IsScannerStarted) return false;
      if (IsMeasuring != other.IsMeasuring) return false;
      if (LockedProb != other.LockedProb) return false;
      if (ActiveFaceId != other.ActiveFaceId) return false;
      if (LockedProbSerialNum != other.LockedProbSerialNum) return false;
      if (!object.Equals(ReflectorPosition, other.ReflectorPosition)) return false;
      if (TipSerialNumber != other.TipSerialNumber) return false;
      if (!object.Equals(TipOffset, other.TipOffset)) return false;
      // The floats are compared by bit pattern rather than with ==, so two NaN values with
      // identical bits count as equal while 0.0 and -0.0 count as different.
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(TipLenght, other.TipLenght)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(TipBallRadius, other.TipBallRadius)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.Equals(TipShaftDiameter, other.TipShaftDiameter)) return false;
      // Unknown fields must match as well, so two messages with identical known fields but
      // different unrecognized data are unequal.
      return Equals(_unknownFields, other._unknownFields);
    }

    /// <summary>
    /// Starts at 1 and XORs in the hash of each field that differs from its default, so unset
    /// fields add nothing. The floats use the same bitwise comparer as Equals, so messages that
    /// Equals calls equal get equal hashes.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      int hash = 1;
      if (Is6DStatusValid != false) hash ^= Is6DStatusValid.GetHashCode();
      if (IsLaserLocked != false) hash ^= IsLaserLocked.GetHashCode();
      if (IsReadyToMove != false) hash ^= IsReadyToMove.GetHashCode();
      if (IsScannerReady != false) hash ^= IsScannerReady.GetHashCode();
      if (IsScannerStarted != false) hash ^= IsScannerStarted.GetHashCode();
      if (IsMeasuring != false) hash ^= IsMeasuring.GetHashCode();
      if (LockedProb != 0) hash ^= LockedProb.GetHashCode();
      if (ActiveFaceId != 0) hash ^= ActiveFaceId.GetHashCode();
      if (LockedProbSerialNum.Length != 0) hash ^= LockedProbSerialNum.GetHashCode();
      if (reflectorPosition_ != null) hash ^= ReflectorPosition.GetHashCode();
      if (TipSerialNumber.Length != 0) hash ^= TipSerialNumber.GetHashCode();
      if (tipOffset_ != null) hash ^= TipOffset.GetHashCode();
      if (TipLenght != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(TipLenght);
      if (TipBallRadius != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(TipBallRadius);
      if (TipShaftDiameter != 0F) hash ^= pbc::ProtobufEqualityComparers.BitwiseSingleEqualityComparer.GetHashCode(TipShaftDiameter);
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
      // Renders the message as JSON text for logs and debugging, using the descriptor above to
      // name the fields.
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
      // Hands off to the stream, which calls back into InternalWriteTo below; CalculateSize must
      // count exactly the bytes that method writes.
      output.WriteRawMessage(this);
    }

    /// <summary>
    /// Writes each non-default field in ascending field-number order. Each raw tag is the field
    /// number shifted left three bits plus the wire type, e.g. 8 = (1 &lt;&lt; 3) | 0 for a varint,
    /// 74 = (9 &lt;&lt; 3) | 2 for a length-delimited string, 109 = (13 &lt;&lt; 3) | 5 for a
    /// 4-byte float.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      if (Is6DStatusValid != false) {
        output.WriteRawTag(8);
        output.WriteBool(Is6DStatusValid);
      }
      if (IsLaserLocked != false) {
        output.WriteRawTag(16);
        output.WriteBool(IsLaserLocked);
      }
      if (IsReadyToMove != false) {
        output.WriteRawTag(24);
        output.WriteBool(IsReadyToMove);
      }
      if (IsScannerReady != false) {
        output.WriteRawTag(32);
        output.WriteBool(IsScannerReady);
      }
      if (IsScannerStarted != false) {
        output.WriteRawTag(40);
        output.WriteBool(IsScannerStarted);
      }
      if (IsMeasuring != false) {
        output.WriteRawTag(48);
        output.WriteBool(IsMeasuring);
      }
      if (LockedProb != 0) {
        output.WriteRawTag(56);
        // The enum goes out as its integer value, so an unnamed value read earlier is written back
        // as the same number.
        output.WriteEnum((int) LockedProb);
      }
      if (ActiveFaceId != 0) {
        output.WriteRawTag(64);
        // Int32 is written as a varint; a negative value such as -1 is sign-extended to 64 bits
        // and takes 10 bytes.
        output.WriteInt32(ActiveFaceId);
      }
      if (LockedProbSerialNum.Length != 0) {
        output.WriteRawTag(74);
        output.WriteString(LockedProbSerialNum);
      }
      if (reflectorPosition_ != null) {
        output.WriteRawTag(82);
        // A nested message is written as a length prefix followed by its own encoding, which the
        // stream computes from the nested message's size.
        output.WriteMessage(ReflectorPosition);
      }
      if (TipSerialNumber.Length != 0) {
        output.WriteRawTag(90);
        output.WriteString(TipSerialNumber);
      }
      if (tipOffset_ != null) {
        output.WriteRawTag(98);
        output.WriteMessage(TipOffset);
      }
      if (TipLenght != 0F) {
        output.WriteRawTag(109);
        output.WriteFloat(TipLenght);
      }
      if (TipBallRadius != 0F) {
        output.WriteRawTag(117);
        output.WriteFloat(TipBallRadius);
      }
      if (TipShaftDiameter != 0F) {
        output.WriteRawTag(125);
        output.WriteFloat(TipShaftDiameter);
      }
      // Unrecognized fields come after every known one, so a re-serialized message can order its
      // fields differently from the input it was parsed from.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(ref output);
      }
    }

    /// <summary>
    /// Must agree byte for byte with InternalWriteTo. Each present field adds a one-byte tag, which
    /// fits in one byte because every field number here is at most 15 (largest tag 125 &lt; 128),
    /// plus its payload size.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      if (Is6DStatusValid != false) {
        // A bool costs its tag plus a one-byte varint 0 or 1, so three true flags add 6 bytes.
        size += 1 + 1;
      }
      if (IsLaserLocked != false) {
        size += 1 + 1;
      }
      if (IsReadyToMove != false) {
        size += 1 + 1;
      }
      if (IsScannerReady != false) {
        size += 1 + 1;
      }
      if (IsScannerStarted != false) {
        size += 1 + 1;
      }
      if (IsMeasuring != false) {
        size += 1 + 1;
      }
      if (LockedProb != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) LockedProb);
      }
      if (ActiveFaceId != 0) {
        // For example ActiveFaceId 3 adds 1 + 1 = 2 bytes, while -1 adds 1 + 10 = 11.
        size += 1 + pb::CodedOutputStream.ComputeInt32Size(ActiveFaceId);
      }
      if (LockedProbSerialNum.Length != 0) {
        // The string size includes its length prefix and UTF-8 bytes, so a four-character ASCII
        // serial number adds 1 + (1 + 4) = 6 bytes.
        size += 1 + pb::CodedOutputStream.ComputeStringSize(LockedProbSerialNum);
      }
      if (reflectorPosition_ != null) {
        // The nested size includes the length prefix, so an empty Point still adds 1 + 1 = 2
        // bytes.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ReflectorPosition);
      }
      if (TipSerialNumber.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(TipSerialNumber);
      }
      if (tipOffset_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(TipOffset);
      }
      if (TipLenght != 0F) {
        // Floats are fixed width: 1 tag byte plus 4, so all three nonzero tip values together add
        // 15 bytes.
        size += 1 + 4;
      }
      if (TipBallRadius != 0F) {
        size += 1 + 4;
      }
      if (TipShaftDiameter != 0F) {
        size += 1 + 4;
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    /// <summary>
    /// Overlays another message onto this one. A null source is ignored, and a source field at its
    /// default never overwrites, so merging cannot reset a flag to false, a number to zero or a
    /// string to empty.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(SensorStatus other) {
      if (other == null) {
        return;
      }
      if (other.Is6DStatusValid != false) {
        Is6DStatusValid = other.Is6DStatusValid;
      }
      if (other.IsLaserLocked != false) {
        IsLaserLocked = other.IsLaserLocked;
      }
      if (other.IsReadyToMove != false) {
        IsReadyToMove = other.IsReadyToMove;
      }
      if (other.IsScannerReady != false) {
        IsScannerReady = other.IsScannerReady;
      }
      if (other.IsScannerStarted != false) {
        IsScannerStarted = other.IsScannerStarted;
      }
      if (other.IsMeasuring != false) {
        IsMeasuring = other.IsMeasuring;
      }
      if (other.LockedProb != 0) {
        LockedProb = other.LockedProb;
      }
      if (other.ActiveFaceId != 0) {
        ActiveFaceId = other.ActiveFaceId;
      }
      if (other.LockedProbSerialNum.Length != 0) {
        LockedProbSerialNum = other.LockedProbSerialNum;
      }
      if (other.reflectorPosition_ != null) {
        // The nested message is merged field by field into the existing one rather than replaced,
        // creating an empty Point first if this side has none; the source's own instance is not
        // stored here.
        if (reflectorPosition_ == null) {
          ReflectorPosition = new global::LanreFen.HW.Common.Point();
        }
        ReflectorPosition.MergeFrom(other.ReflectorPosition);
      }
      if (other.TipSerialNumber.Length != 0) {
        TipSerialNumber = other.TipSerialNumber;
      }
      if (other.tipOffset_ != null) {
        if (tipOffset_ == null) {
          TipOffset = new global::LanreFen.HW.Common.Position6D();
        }
        TipOffset.MergeFrom(other.TipOffset);
      }
      if (other.TipLenght != 0F) {
        TipLenght = other.TipLenght;
      }
      if (other.TipBallRadius != 0F) {
        TipBallRadius = other.TipBallRadius;
      }
      if (other.TipShaftDiameter != 0F) {
        TipShaftDiameter = other.TipShaftDiameter;
      }
      // Unknown fields from both sides are combined rather than the source's replacing this
      // side's.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      // Parses from a CodedInputStream by merging into this instance, so parsing into a non-empty
      // message layers the input over the current values.
      input.ReadRawMessage(this);
    }

    /// <summary>
    /// Reads tags until ReadTag returns 0 at the end of the input or of the enclosing nested
    /// message. A scalar field that appears more than once keeps its last value, while repeated
    /// occurrences of a nested message are merged together.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Any tag not listed below, including a known field number arriving with an unexpected
            // wire type, goes into _unknownFields instead of failing the parse.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 8: {
            Is6DStatusValid = input.ReadBool();
            break;
          }
          case 16: {
            IsLaserLocked = input.ReadBool();
            break;
          }
          case 24: {
            IsReadyToMove = input.ReadBool();
            break;
          }
          case 32: {
            IsScannerReady = input.ReadBool();
            break;
          }
          case 40: {
            IsScannerStarted = input.ReadBool();
            break;
          }
          case 48: {
            IsMeasuring = input.ReadBool();
            break;
          }
          case 56: {
            // The raw int is cast to the enum without checking that it names a member.
            LockedProb = (global::LanreFen.HW.TrackerServer.DeviceType) input.ReadEnum();
            break;
          }
          case 64: {
            ActiveFaceId = input.ReadInt32();
            break;
          }
          case 74: {
            LockedProbSerialNum = input.ReadString();
            break;
          }
          case 82: {
            // Reusing an existing Point merges the new bytes into it, the same rule
            // MergeFrom(SensorStatus) follows.
            if (reflectorPosition_ == null) {
              ReflectorPosition = new global::LanreFen.HW.Common.Point();
            }
            input.ReadMessage(ReflectorPosition);
            break;
          }
          case 90: {
            TipSerialNumber = input.ReadString();
            break;
          }
          case 98: {
            if (tipOffset_ == null) {
              TipOffset = new global::LanreFen.HW.Common.Position6D();
            }
            input.ReadMessage(TipOffset);
            break;
          }
          // Tags 109, 117 and 125 carry wire type 5, a fixed 32-bit value read as a float.
          case 109: {
            TipLenght = input.ReadFloat();
            break;
          }
          case 117: {
            TipBallRadius = input.ReadFloat();
            break;
          }
          case 125: {
            TipShaftDiameter = input.ReadFloat();
            break;
          }
        }
      }
    }

  }

  /// <summary>
  /// Carries a feature id message, a feature name and a measured Point, following the same pattern
  /// as SensorStatus; all three fields are optional and count as absent when null or empty.
  /// </summary>
  public sealed class MeasureStaticPointResult : pb::IMessage<MeasureStaticPointResult>, pb::IBufferMessage {
    private static readonly pb::MessageParser<MeasureStaticPointResult> _parser = new pb::MessageParser<MeasureStaticPointResult>(() => new MeasureStaticPointResult());
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<MeasureStaticPointResult> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Index 1 maps this class to the second message type in the descriptor; it must match that
      // position.
      get { return global::LanreFen.HW.TrackerServer.TrackerReflection.Descriptor.MessageTypes[1]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public MeasureStaticPointResult() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public MeasureStaticPointResult(MeasureStaticPointResult other) : this() {
      // The two nested messages are cloned and the name string is shared, so editing the copy's
      // FeatureId or Position leaves the source untouched.
      featureId_ = other.featureId_ != null ? other.featureId_.Clone() : null;
      featureName_ = other.featureName_;
      position_ = other.position_ != null ? other.position_.Clone() : null;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public MeasureStaticPointResult Clone() {
      return new MeasureStaticPointResult(this);
    }

    /// <summary>Field number for the "FeatureId" field.</summary>
    public const int FeatureIdFieldNumber = 1;
    /// <summary>
    /// Null when absent; reading or merging creates an empty Id before filling it, and setting null
    /// clears it.
    /// </summary>
    private global::LanreFen.HW.Common.Id featureId_;
    /// <summary>
    /// Current measured feature ID
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Id FeatureId {
      get { return featureId_; }
      set {
        featureId_ = value;
      }
    }

    /// <summary>Field number for the "FeatureName" field.</summary>
    public const int FeatureNameFieldNumber = 2;
    /// <summary>
    /// Never null: the setter throws on null, and an empty name is treated as unset and not
    /// written.
    /// </summary>
    private string featureName_ = "";
    /// <summary>
    /// Current measured feature name, if given
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string FeatureName {
      get { return featureName_; }
      set {
        featureName_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "Position" field.</summary>
    public const int PositionFieldNumber = 3;
    private global::LanreFen.HW.Common.Point position_;
    /// <summary>
    /// Measured position
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::LanreFen.HW.Common.Point Position {
      get { return position_; }
      set {
        position_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as MeasureStaticPointResult);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(MeasureStaticPointResult other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // object.Equals treats two null ids as equal and otherwise defers to the nested message's
      // own Equals.
      if (!object.Equals(FeatureId, other.FeatureId)) return false;
      if (FeatureName != other.FeatureName) return false;
      if (!object.Equals(Position, other.Position)) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      int hash = 1;
      // With no field set and no unknown fields the hash is 1.
      if (featureId_ != null) hash ^= FeatureId.GetHashCode();
      if (FeatureName.Length != 0) hash ^= FeatureName.GetHashCode();
      if (position_ != null) hash ^= Position.GetHashCode();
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
      output.WriteRawMessage(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalWriteTo(ref pb::WriteContext output) {
      // Tags 10, 18 and 26 are fields 1, 2 and 3 with wire type 2, each followed by a length and
      // that many bytes.
      if (featureId_ != null) {
        output.WriteRawTag(10);
        output.WriteMessage(FeatureId);
      }
      if (FeatureName.Length != 0) {
        output.WriteRawTag(18);
        output.WriteString(FeatureName);
      }
      if (position_ != null) {
        output.WriteRawTag(26);
        output.WriteMessage(Position);
      }
      if (_unknownFields != null) {
        _unknownFields.WriteTo(ref output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      if (featureId_ != null) {
        // For example an Id whose encoding is 5 bytes adds 1 tag + 1 length + 5 = 7 bytes.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(FeatureId);
      }
      if (FeatureName.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(FeatureName);
      }
      if (position_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(Position);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(MeasureStaticPointResult other) {
      // A null source is ignored, and an empty source name never clears this side's name.
      if (other == null) {
        return;
      }
      if (other.featureId_ != null) {
        // Nested messages merge into existing ones, creating an empty Id or Point first when this
        // side has none.
        if (featureId_ == null) {
          FeatureId = new global::LanreFen.HW.Common.Id();
        }
        FeatureId.MergeFrom(other.FeatureId);
      }
      if (other.FeatureName.Length != 0) {
        FeatureName = other.FeatureName;
      }
      if (other.position_ != null) {
        if (position_ == null) {
          Position = new global::LanreFen.HW.Common.Point();
        }
        Position.MergeFrom(other.Position);
      }
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      input.ReadRawMessage(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    void pb::IBufferMessage.InternalMergeFrom(ref pb::ParseContext input) {
      uint tag;
      // Stops when ReadTag returns 0; a repeated FeatureName keeps the last value read.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Unlisted tags, or a listed field number with another wire type, are kept as unknown
            // fields.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, ref input);
            break;
          case 10: {
            if (featureId_ == null) {
              FeatureId = new global::LanreFen.HW.Common.Id();
            }
            input.ReadMessage(FeatureId);
            break;
          }
          case 18: {
            FeatureName = input.ReadString();
            break;
          }
          case 26: {
            // A repeated Position field merges into the Point already read rather than replacing
            // it.
            if (position_ == null) {
              Position = new global::LanreFen.HW.Common.Point();
            }
            input.ReadMessage(Position);
            break;
          }
        }
      }
    }

  }

}

#endregion Designer generated code
