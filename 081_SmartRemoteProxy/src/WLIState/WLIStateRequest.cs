/*
 * Implements the WLIStateRequest protocol-buffer message: eleven fields, a repeated enum list and
 * a nested InterfaceCalibrationRequest, with copy, equality, hashing, binary serialization and
 * merging. WriteTo and CalculateSize follow the same rule, so the size reported always equals the
 * bytes written: a field is emitted only when it differs from its default (0, false, empty string
 * or null). Parsing goes through Parser into MergeFrom(CodedInputStream), which dispatches on wire
 * tags. Tags it does not recognise are kept in _unknownFields and written back out unchanged. The
 * Descriptor property depends on WLIStateReflection having registered this type at index 0.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIState {

  /// <summary>
  /// Sealed message class. Besides the wire fields, its only per-instance state is _unknownFields,
  /// which stays null until an unrecognised tag is read or merged.
  /// </summary>
  public sealed class WLIStateRequest : pb::IMessage<WLIStateRequest> {
    /// <summary>
    /// One shared parser for all instances. The factory gives each parse a fresh empty message,
    /// which MergeFrom(CodedInputStream) then fills.
    /// </summary>
    private static readonly pb::MessageParser<WLIStateRequest> _parser = new pb::MessageParser<WLIStateRequest>(() => new WLIStateRequest());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<WLIStateRequest> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Index 0 is this message's position among the types registered in WLIStateReflection's
      // constructor.
      get { return global::WLIState.WLIStateReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIStateRequest() {
    }

    /// <summary>
    /// Deep copy. The repeated list, the nested calibration request and the unknown fields are
    /// cloned, so changing the copy leaves the source untouched. Strings and value fields can be
    /// shared because they are immutable.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIStateRequest(WLIStateRequest other) : this() {
      stateReqType_ = other.stateReqType_;
      userNotificationType_ = other.userNotificationType_;
      possibleResponses_ = other.possibleResponses_.Clone();
      reqResponse_ = other.reqResponse_;
      value_ = other.value_;
      scanRageStart_ = other.scanRageStart_;
      scanRageEnd_ = other.scanRageEnd_;
      additionalMsg_ = other.additionalMsg_;
      itfcCalibReq_ = other.itfcCalibReq_ != null ? other.itfcCalibReq_.Clone() : null;
      positionReached_ = other.positionReached_;
      errorCode_ = other.errorCode_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIStateRequest Clone() {
      return new WLIStateRequest(this);
    }

    /// <summary>Field number for the "StateReqType" field.</summary>
    public const int StateReqTypeFieldNumber = 1;
    /// <summary>
    /// Zero is the proto3 default for enum fields. Values that stay 0 are never written, hashed or
    /// merged.
    /// </summary>
    private global::WLIState.WLIStateRequest.Types.ReqType stateReqType_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIState.WLIStateRequest.Types.ReqType StateReqType {
      get { return stateReqType_; }
      set {
        stateReqType_ = value;
      }
    }

    /// <summary>Field number for the "UserNotificationType" field.</summary>
    public const int UserNotificationTypeFieldNumber = 2;
    private global::WLIState.WLIStateRequest.Types.NotificationType userNotificationType_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIState.WLIStateRequest.Types.NotificationType UserNotificationType {
      get { return userNotificationType_; }
      set {
        userNotificationType_ = value;
      }
    }

    /// <summary>Field number for the "PossibleResponses" field.</summary>
    public const int PossibleResponsesFieldNumber = 3;
    /// <summary>
    /// Tag 26 is field 3 with wire type 2 (field number times 8, plus 2), so the list is written
    /// packed as one length-delimited block of varints.
    /// </summary>
    private static readonly pb::FieldCodec<global::WLIState.WLIStateRequest.Types.UserResponseType> _repeated_possibleResponses_codec
        = pb::FieldCodec.ForEnum(26, x => (int) x, x => (global::WLIState.WLIStateRequest.Types.UserResponseType) x);
    /// <summary>
    /// Readonly and never null. Callers change the contents through the PossibleResponses getter
    /// rather than replacing the list.
    /// </summary>
    private readonly pbc::RepeatedField<global::WLIState.WLIStateRequest.Types.UserResponseType> possibleResponses_ = new pbc::RepeatedField<global::WLIState.WLIStateRequest.Types.UserResponseType>();
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public pbc::RepeatedField<global::WLIState.WLIStateRequest.Types.UserResponseType> PossibleResponses {
      get { return possibleResponses_; }
    }

    /// <summary>Field number for the "reqResponse" field.</summary>
    public const int ReqResponseFieldNumber = 4;
    private bool reqResponse_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool ReqResponse {
      get { return reqResponse_; }
      set {
        reqResponse_ = value;
      }
    }

    /// <summary>Field number for the "value" field.</summary>
    public const int ValueFieldNumber = 5;
    private int value_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int Value {
      get { return value_; }
      set {
        value_ = value;
      }
    }

    /// <summary>Field number for the "ScanRageStart" field.</summary>
    public const int ScanRageStartFieldNumber = 6;
    private double scanRageStart_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double ScanRageStart {
      get { return scanRageStart_; }
      set {
        scanRageStart_ = value;
      }
    }

    /// <summary>Field number for the "ScanRageEnd" field.</summary>
    public const int ScanRageEndFieldNumber = 7;
    private double scanRageEnd_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public double ScanRageEnd {
      get { return scanRageEnd_; }
      set {
        scanRageEnd_ = value;
      }
    }

    /// <summary>Field number for the "AdditionalMsg" field.</summary>
    public const int AdditionalMsgFieldNumber = 8;
    /// <summary>
    /// Starts as an empty string, not null, so the Length checks in hashing, writing and merging
    /// never meet null.
    /// </summary>
    private string additionalMsg_ = "";
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public string AdditionalMsg {
      get { return additionalMsg_; }
      set {
        // A null assignment throws ArgumentNullException, which keeps the field non-null.
        additionalMsg_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
      }
    }

    /// <summary>Field number for the "ItfcCalibReq" field.</summary>
    public const int ItfcCalibReqFieldNumber = 9;
    /// <summary>
    /// Null means the nested message is absent. When it is set, it is written and merged as a whole
    /// sub-message.
    /// </summary>
    private global::WLIState.InterfaceCalibrationRequest itfcCalibReq_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIState.InterfaceCalibrationRequest ItfcCalibReq {
      get { return itfcCalibReq_; }
      set {
        itfcCalibReq_ = value;
      }
    }

    /// <summary>Field number for the "PositionReached" field.</summary>
    public const int PositionReachedFieldNumber = 10;
    private bool positionReached_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool PositionReached {
      get { return positionReached_; }
      set {
        positionReached_ = value;
      }
    }

    /// <summary>Field number for the "ErrorCode" field.</summary>
    public const int ErrorCodeFieldNumber = 11;
    private int errorCode_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int ErrorCode {
      get { return errorCode_; }
      set {
        errorCode_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      // Any object that is not a WLIStateRequest becomes null through the cast, and the typed
      // overload returns false for it.
      return Equals(other as WLIStateRequest);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(WLIStateRequest other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      if (StateReqType != other.StateReqType) return false;
      if (UserNotificationType != other.UserNotificationType) return false;
      // RepeatedField equality compares element by element in order, so the same responses in a
      // different order are not equal.
      if(!possibleResponses_.Equals(other.possibleResponses_)) return false;
      if (ReqResponse != other.ReqResponse) return false;
      if (Value != other.Value) return false;
      // Doubles are compared by their bit patterns, so two NaN values with the same bits count as
      // equal, and 0.0 and -0.0 count as different.
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(ScanRageStart, other.ScanRageStart)) return false;
      if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(ScanRageEnd, other.ScanRageEnd)) return false;
      if (AdditionalMsg != other.AdditionalMsg) return false;
      if (!object.Equals(ItfcCalibReq, other.ItfcCalibReq)) return false;
      if (PositionReached != other.PositionReached) return false;
      if (ErrorCode != other.ErrorCode) return false;
      // Unknown fields take part in equality too. Two messages that differ only in unrecognised
      // data are not equal.
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Starts at 1 and XORs in the hash of each non-default field, so a field left at its default
      // does not change the hash, just as it is not written.
      int hash = 1;
      if (StateReqType != 0) hash ^= StateReqType.GetHashCode();
      if (UserNotificationType != 0) hash ^= UserNotificationType.GetHashCode();
      hash ^= possibleResponses_.GetHashCode();
      if (ReqResponse != false) hash ^= ReqResponse.GetHashCode();
      if (Value != 0) hash ^= Value.GetHashCode();
      if (ScanRageStart != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(ScanRageStart);
      if (ScanRageEnd != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(ScanRageEnd);
      if (AdditionalMsg.Length != 0) hash ^= AdditionalMsg.GetHashCode();
      if (itfcCalibReq_ != null) hash ^= ItfcCalibReq.GetHashCode();
      if (PositionReached != false) hash ^= PositionReached.GetHashCode();
      if (ErrorCode != 0) hash ^= ErrorCode.GetHashCode();
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    /// <summary>
    /// Writes the fields in field-number order. Each one is a one-byte tag (field number times 8
    /// plus the wire type) followed by its value, and a field still at its default is skipped
    /// entirely.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
      if (StateReqType != 0) {
        output.WriteRawTag(8);
        output.WriteEnum((int) StateReqType);
      }
      if (UserNotificationType != 0) {
        output.WriteRawTag(16);
        output.WriteEnum((int) UserNotificationType);
      }
      // The repeated list writes itself with its codec and writes nothing when it is empty.
      possibleResponses_.WriteTo(output, _repeated_possibleResponses_codec);
      if (ReqResponse != false) {
        output.WriteRawTag(32);
        output.WriteBool(ReqResponse);
      }
      if (Value != 0) {
        output.WriteRawTag(40);
        output.WriteInt32(Value);
      }
      if (ScanRageStart != 0D) {
        // Tag 49 is field 6 with wire type 1 (6 × 8 + 1), a fixed 8-byte little-endian double.
        output.WriteRawTag(49);
        output.WriteDouble(ScanRageStart);
      }
      if (ScanRageEnd != 0D) {
        output.WriteRawTag(57);
        output.WriteDouble(ScanRageEnd);
      }
      if (AdditionalMsg.Length != 0) {
        output.WriteRawTag(66);
        output.WriteString(AdditionalMsg);
      }
      // The nested message is written length-prefixed after tag 74 (9 × 8 + 2).
      if (itfcCalibReq_ != null) {
        output.WriteRawTag(74);
        output.WriteMessage(ItfcCalibReq);
      }
      if (PositionReached != false) {
        output.WriteRawTag(80);
        output.WriteBool(PositionReached);
      }
      if (ErrorCode != 0) {
        output.WriteRawTag(88);
        output.WriteInt32(ErrorCode);
      }
      // Unknown fields captured during parsing are appended after the known fields, so they
      // survive a parse-and-write round trip.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    /// <summary>
    /// Mirrors WriteTo field by field. Every field number here is at most 15, so each tag takes 1
    /// byte. For example, a Value of 300 costs 1 tag byte plus 2 varint bytes, which is 3.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      if (StateReqType != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) StateReqType);
      }
      if (UserNotificationType != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) UserNotificationType);
      }
      size += possibleResponses_.CalculateSize(_repeated_possibleResponses_codec);
      if (ReqResponse != false) {
        // A bool is one tag byte plus one varint byte.
        size += 1 + 1;
      }
      if (Value != 0) {
        size += 1 + pb::CodedOutputStream.ComputeInt32Size(Value);
      }
      if (ScanRageStart != 0D) {
        // A double is one tag byte plus a fixed 8 bytes.
        size += 1 + 8;
      }
      if (ScanRageEnd != 0D) {
        size += 1 + 8;
      }
      if (AdditionalMsg.Length != 0) {
        size += 1 + pb::CodedOutputStream.ComputeStringSize(AdditionalMsg);
      }
      if (itfcCalibReq_ != null) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ItfcCalibReq);
      }
      if (PositionReached != false) {
        size += 1 + 1;
      }
      if (ErrorCode != 0) {
        size += 1 + pb::CodedOutputStream.ComputeInt32Size(ErrorCode);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(WLIStateRequest other) {
      // Merging null is a no-op rather than an error.
      if (other == null) {
        return;
      }
      // A scalar is copied only when it is non-default in the other message, so a merge can never
      // reset a field to zero. For example, if this Value is 5 and the other's is 0, it stays 5.
      if (other.StateReqType != 0) {
        StateReqType = other.StateReqType;
      }
      if (other.UserNotificationType != 0) {
        UserNotificationType = other.UserNotificationType;
      }
      // Repeated entries are appended, not replaced. Merging a message into itself doubles the
      // list.
      possibleResponses_.Add(other.possibleResponses_);
      if (other.ReqResponse != false) {
        ReqResponse = other.ReqResponse;
      }
      if (other.Value != 0) {
        Value = other.Value;
      }
      if (other.ScanRageStart != 0D) {
        ScanRageStart = other.ScanRageStart;
      }
      if (other.ScanRageEnd != 0D) {
        ScanRageEnd = other.ScanRageEnd;
      }
      if (other.AdditionalMsg.Length != 0) {
        AdditionalMsg = other.AdditionalMsg;
      }
      // The nested message is merged recursively instead of being assigned, and is created first
      // if absent. Fields already set here survive unless the other message sets them.
      if (other.itfcCalibReq_ != null) {
        if (itfcCalibReq_ == null) {
          itfcCalibReq_ = new global::WLIState.InterfaceCalibrationRequest();
        }
        ItfcCalibReq.MergeFrom(other.ItfcCalibReq);
      }
      if (other.PositionReached != false) {
        PositionReached = other.PositionReached;
      }
      if (other.ErrorCode != 0) {
        ErrorCode = other.ErrorCode;
      }
      // Unknown fields from both messages are combined into this message's set.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // ReadTag returns 0 at the end of the input, which ends the loop. Fields repeated in the
      // stream follow the last-one-wins rule for scalars.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Unrecognised tags are read and stored rather than skipped, so data from a newer
            // schema is kept for rewriting.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            StateReqType = (global::WLIState.WLIStateRequest.Types.ReqType) input.ReadEnum();
            break;
          }
          case 16: {
            UserNotificationType = (global::WLIState.WLIStateRequest.Types.NotificationType) input.ReadEnum();
            break;
          }
          // Both encodings of field 3 are accepted: 26 for the packed form and 24 for a single
          // unpacked varint entry. AddEntriesFrom handles either one.
          case 26:
          case 24: {
            possibleResponses_.AddEntriesFrom(input, _repeated_possibleResponses_codec);
            break;
          }
          case 32: {
            ReqResponse = input.ReadBool();
            break;
          }
          case 40: {
            Value = input.ReadInt32();
            break;
          }
          // Tag 49 matches the fixed 64-bit encoding used in WriteTo. Any other wire type for
          // field 6 falls to the default branch.
          case 49: {
            ScanRageStart = input.ReadDouble();
            break;
          }
          case 57: {
            ScanRageEnd = input.ReadDouble();
            break;
          }
          case 66: {
            AdditionalMsg = input.ReadString();
            break;
          }
          case 74: {
            // As in the object merge, an existing nested message is merged into, not replaced,
            // when the field appears again in the stream.
            if (itfcCalibReq_ == null) {
              itfcCalibReq_ = new global::WLIState.InterfaceCalibrationRequest();
            }
            input.ReadMessage(itfcCalibReq_);
            break;
          }
          case 80: {
            PositionReached = input.ReadBool();
            break;
          }
          case 88: {
            ErrorCode = input.ReadInt32();
            break;
          }
        }
      }
    }

    #region Nested types
    /// <summary>Container for nested types declared in the WLIStateRequest message type.</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static class Types {
      /// <summary>
      /// The wire carries the numeric value, and the OriginalName attributes keep the schema's
      /// names for JSON and reflection. An unknown number read from the wire is still cast and kept
      /// as is.
      /// </summary>
      public enum ReqType {
        [pbr::OriginalName("LIFE_SIGN")] LifeSign = 0,
        [pbr::OriginalName("USER_RESPONSE_REQUEST")] UserResponseRequest = 1,
        [pbr::OriginalName("PROGRAM_MESSAGE")] ProgramMessage = 2,
        [pbr::OriginalName("LATERAL_CALIB_MARKERS")] LateralCalibMarkers = 3,
        [pbr::OriginalName("INTERFACE_CALIB_STEP")] InterfaceCalibStep = 4,
        [pbr::OriginalName("MULT_MEASUR_NUM_UPDATE")] MultMeasurNumUpdate = 5,
        [pbr::OriginalName("SCAN_RANGE_DETECTED")] ScanRangeDetected = 6,
        [pbr::OriginalName("POSITIONING_STATUS_NOTIFICATION")] PositioningStatusNotification = 7,
      }

      public enum NotificationType {
        [pbr::OriginalName("INFO")] Info = 0,
        [pbr::OriginalName("WARNING")] Warning = 1,
        [pbr::OriginalName("ERROR")] Error = 2,
      }

      /// <summary>
      /// Each value is a distinct power of two (1 through 32), and None is 0.
      /// </summary>
      public enum UserResponseType {
        [pbr::OriginalName("None")] None = 0,
        [pbr::OriginalName("Ok")] Ok = 1,
        [pbr::OriginalName("Cancel")] Cancel = 2,
        [pbr::OriginalName("Ignore")] Ignore = 4,
        [pbr::OriginalName("Retry")] Retry = 8,
        [pbr::OriginalName("Yes")] Yes = 16,
        [pbr::OriginalName("No")] No = 32,
      }

    }
    #endregion

  }

}

#endregion Designer generated code
