#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {

  #region Messages
  /// <summary>
  /// Protobuf message whose whole content is the "Response" oneof plus any unknown fields.
  /// Instances are mutable and carry no locking, so one instance should not be changed from two
  /// threads at the same time.
  /// </summary>
  public sealed class WLIResponse : pb::IMessage<WLIResponse> {
    /// <summary>
    /// Shared parser for the static Parser property; its factory makes an empty instance, and the
    /// parser then merges the bytes it reads into that instance.
    /// </summary>
    private static readonly pb::MessageParser<WLIResponse> _parser = new pb::MessageParser<WLIResponse>(() => new WLIResponse());
    /// <summary>
    /// Stays null until an unrecognised tag is read or a merge brings one in; every use of it below
    /// checks for null or goes through the static UnknownFieldSet helpers.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<WLIResponse> Parser { get { return _parser; } }

    /// <summary>
    /// Looks up the message's schema at index 1 of the file descriptor's message types. That index
    /// must match this message's position in the protocol definition, or reflection and JSON
    /// formatting will describe the wrong message.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[1]; }
    }

    /// <summary>
    /// Explicit interface member, so code that holds only an IMessage reaches the same static
    /// descriptor.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIResponse() {
    }

    /// <summary>
    /// Deep-copy constructor. Only the active oneof case is cloned; when the case is None no branch
    /// runs and the copy stays empty. The clone goes through the typed setter, so the copy's case
    /// marker is set as a side effect.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIResponse(WLIResponse other) : this() {
      switch (other.ResponseCase) {
        case ResponseOneofCase.ServerConfResp:
          ServerConfResp = other.ServerConfResp.Clone();
          break;
        case ResponseOneofCase.LightConfResp:
          LightConfResp = other.LightConfResp.Clone();
          break;
        case ResponseOneofCase.ObjConfResp:
          ObjConfResp = other.ObjConfResp.Clone();
          break;
        case ResponseOneofCase.ScanDevConfResp:
          ScanDevConfResp = other.ScanDevConfResp.Clone();
          break;
        case ResponseOneofCase.CConfResp:
          CConfResp = other.CConfResp.Clone();
          break;
        case ResponseOneofCase.MeasConfResp:
          MeasConfResp = other.MeasConfResp.Clone();
          break;
        case ResponseOneofCase.MeasProcConfResp:
          MeasProcConfResp = other.MeasProcConfResp.Clone();
          break;
        case ResponseOneofCase.LiveParameterResp:
          LiveParameterResp = other.LiveParameterResp.Clone();
          break;
        case ResponseOneofCase.PosStageConfResp:
          PosStageConfResp = other.PosStageConfResp.Clone();
          break;
        case ResponseOneofCase.CalibConfResp:
          CalibConfResp = other.CalibConfResp.Clone();
          break;
        case ResponseOneofCase.DataResp:
          DataResp = other.DataResp.Clone();
          break;
        case ResponseOneofCase.ErrResp:
          ErrResp = other.ErrResp.Clone();
          break;
      }

      // Unknown fields are copied as well, so a clone writes exactly the same bytes as its source.
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    /// <summary>
    /// Returns a deep copy through the copy constructor; changing the clone's sub-message never
    /// touches the original.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIResponse Clone() {
      return new WLIResponse(this);
    }

    /// <summary>Field number for the "ServerConfResp" field.</summary>
    public const int ServerConfRespFieldNumber = 1;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.ServerConfigResponse ServerConfResp {
      // Reads the shared slot only when the marker names this case and returns null otherwise. So
      // after ErrResp is set, ServerConfResp reads null even though response_ is not null.
      get { return responseCase_ == ResponseOneofCase.ServerConfResp ? (global::WLIRemote.ServerConfigResponse) response_ : null; }
      set {
        response_ = value;
        // Setting null clears the whole oneof to None, whichever case was active. Setting a
        // non-null value switches the marker here and drops the earlier payload. Every property
        // from LightConfResp to ErrResp follows this same pattern with its own case.
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.ServerConfResp;
      }
    }

    /// <summary>Field number for the "LightConfResp" field.</summary>
    public const int LightConfRespFieldNumber = 2;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.LightConfigResponse LightConfResp {
      // Same pattern as ServerConfResp: null unless the marker is LightConfResp.
      get { return responseCase_ == ResponseOneofCase.LightConfResp ? (global::WLIRemote.LightConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.LightConfResp;
      }
    }

    /// <summary>Field number for the "ObjConfResp" field.</summary>
    public const int ObjConfRespFieldNumber = 3;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.ObjectiveConfigResponse ObjConfResp {
      get { return responseCase_ == ResponseOneofCase.ObjConfResp ? (global::WLIRemote.ObjectiveConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.ObjConfResp;
      }
    }

    /// <summary>Field number for the "ScanDevConfResp" field.</summary>
    public const int ScanDevConfRespFieldNumber = 4;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.ScanDeviceConfigResponse ScanDevConfResp {
      get { return responseCase_ == ResponseOneofCase.ScanDevConfResp ? (global::WLIRemote.ScanDeviceConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.ScanDevConfResp;
      }
    }

    /// <summary>Field number for the "CConfResp" field.</summary>
    public const int CConfRespFieldNumber = 5;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.CameraConfigResponse CConfResp {
      get { return responseCase_ == ResponseOneofCase.CConfResp ? (global::WLIRemote.CameraConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.CConfResp;
      }
    }

    /// <summary>Field number for the "MeasConfResp" field.</summary>
    public const int MeasConfRespFieldNumber = 6;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.MeasurementConfigResponse MeasConfResp {
      get { return responseCase_ == ResponseOneofCase.MeasConfResp ? (global::WLIRemote.MeasurementConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.MeasConfResp;
      }
    }

    /// <summary>Field number for the "MeasProcConfResp" field.</summary>
    public const int MeasProcConfRespFieldNumber = 7;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.MeasProcedureConfigResponse MeasProcConfResp {
      get { return responseCase_ == ResponseOneofCase.MeasProcConfResp ? (global::WLIRemote.MeasProcedureConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.MeasProcConfResp;
      }
    }

    /// <summary>Field number for the "LiveParameterResp" field.</summary>
    public const int LiveParameterRespFieldNumber = 8;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.LiveParameterResponse LiveParameterResp {
      // The marker value 8 matches field number 8; every case value in the enum matches its field
      // number.
      get { return responseCase_ == ResponseOneofCase.LiveParameterResp ? (global::WLIRemote.LiveParameterResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.LiveParameterResp;
      }
    }

    /// <summary>Field number for the "PosStageConfResp" field.</summary>
    public const int PosStageConfRespFieldNumber = 9;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.PositioningStageConfigResponse PosStageConfResp {
      get { return responseCase_ == ResponseOneofCase.PosStageConfResp ? (global::WLIRemote.PositioningStageConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.PosStageConfResp;
      }
    }

    /// <summary>Field number for the "CalibConfResp" field.</summary>
    public const int CalibConfRespFieldNumber = 10;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.CalibrationConfigResponse CalibConfResp {
      get { return responseCase_ == ResponseOneofCase.CalibConfResp ? (global::WLIRemote.CalibrationConfigResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.CalibConfResp;
      }
    }

    /// <summary>Field number for the "DataResp" field.</summary>
    public const int DataRespFieldNumber = 11;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.DataResponse DataResp {
      get { return responseCase_ == ResponseOneofCase.DataResp ? (global::WLIRemote.DataResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.DataResp;
      }
    }

    /// <summary>Field number for the "ErrResp" field.</summary>
    public const int ErrRespFieldNumber = 12;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIRemote.ErrorResponse ErrResp {
      // Last case of the oneof, field 12; like the others it gives null unless it is the active
      // case.
      get { return responseCase_ == ResponseOneofCase.ErrResp ? (global::WLIRemote.ErrorResponse) response_ : null; }
      set {
        response_ = value;
        responseCase_ = value == null ? ResponseOneofCase.None : ResponseOneofCase.ErrResp;
      }
    }

    /// <summary>
    /// Single storage slot for whichever sub-response is active. Its real type always matches
    /// responseCase_, because only the typed setters and ClearResponse write it.
    /// </summary>
    private object response_;
    /// <summary>Enum of possible cases for the "Response" oneof.</summary>
    public enum ResponseOneofCase {
      /// <summary>
      /// None means no sub-response is held; it is also the default value of the marker field, so a
      /// new instance starts empty.
      /// </summary>
      None = 0,
      ServerConfResp = 1,
      LightConfResp = 2,
      ObjConfResp = 3,
      ScanDevConfResp = 4,
      CConfResp = 5,
      MeasConfResp = 6,
      MeasProcConfResp = 7,
      LiveParameterResp = 8,
      PosStageConfResp = 9,
      CalibConfResp = 10,
      DataResp = 11,
      ErrResp = 12,
    }
    /// <summary>
    /// Case marker kept in step with response_ by every setter. Equals, GetHashCode, WriteTo,
    /// CalculateSize and the stream merge all branch on it.
    /// </summary>
    private ResponseOneofCase responseCase_;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public ResponseOneofCase ResponseCase {
      get { return responseCase_; }
    }

    /// <summary>
    /// Empties the oneof. Both fields are reset together so the slot and the marker cannot
    /// disagree.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void ClearResponse() {
      responseCase_ = ResponseOneofCase.None;
      response_ = null;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      // A non-WLIResponse argument becomes null through the "as" cast, and the typed overload
      // returns false for null.
      return Equals(other as WLIResponse);
    }

    /// <summary>
    /// Value equality: same active case, equal payloads and equal unknown fields. A null argument
    /// gives false, and the same reference gives true without comparing anything.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(WLIResponse other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // Each property pair is compared with object.Equals, which treats two nulls as equal.
      // Inactive cases read null on both sides, so in effect only the active payloads are
      // compared, through their own Equals.
      if (!object.Equals(ServerConfResp, other.ServerConfResp)) return false;
      if (!object.Equals(LightConfResp, other.LightConfResp)) return false;
      if (!object.Equals(ObjConfResp, other.ObjConfResp)) return false;
      if (!object.Equals(ScanDevConfResp, other.ScanDevConfResp)) return false;
      if (!object.Equals(CConfResp, other.CConfResp)) return false;
      if (!object.Equals(MeasConfResp, other.MeasConfResp)) return false;
      if (!object.Equals(MeasProcConfResp, other.MeasProcConfResp)) return false;
      if (!object.Equals(LiveParameterResp, other.LiveParameterResp)) return false;
      if (!object.Equals(PosStageConfResp, other.PosStageConfResp)) return false;
      if (!object.Equals(CalibConfResp, other.CalibConfResp)) return false;
      if (!object.Equals(DataResp, other.DataResp)) return false;
      if (!object.Equals(ErrResp, other.ErrResp)) return false;
      // Still needed after the twelve property checks: two instances that both hold no payload
      // pass all those checks, and this line together with the unknown-field check decides the
      // result.
      if (ResponseCase != other.ResponseCase) return false;
      // Unknown fields take part in equality, so two messages with the same known content differ
      // if one carries extra unrecognised fields.
      return Equals(_unknownFields, other._unknownFields);
    }

    /// <summary>
    /// Combines the same parts that Equals compares, so equal messages give equal hashes.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Starting at 1, only the active case adds its payload hash. For example, with DataResp
      // active the result is 1 ^ DataResp.GetHashCode() ^ 11; an empty message with no unknown
      // fields hashes to 1 ^ 0 = 1.
      int hash = 1;
      if (responseCase_ == ResponseOneofCase.ServerConfResp) hash ^= ServerConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.LightConfResp) hash ^= LightConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.ObjConfResp) hash ^= ObjConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.ScanDevConfResp) hash ^= ScanDevConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.CConfResp) hash ^= CConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.MeasConfResp) hash ^= MeasConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.MeasProcConfResp) hash ^= MeasProcConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.LiveParameterResp) hash ^= LiveParameterResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.PosStageConfResp) hash ^= PosStageConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.CalibConfResp) hash ^= CalibConfResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.DataResp) hash ^= DataResp.GetHashCode();
      if (responseCase_ == ResponseOneofCase.ErrResp) hash ^= ErrResp.GetHashCode();
      // Mixes in the case number, so payloads that hash alike under different cases still tend to
      // give different results.
      hash ^= (int) responseCase_;
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    /// <summary>
    /// Gives the diagnostic JSON form of the message from the protobuf JsonFormatter, for logging
    /// and debugging; it is not used by the binary wire format.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override string ToString() {
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    /// <summary>
    /// Writes the message in binary wire format. At most one branch below is true, so at most one
    /// sub-message is written, followed by any preserved unknown fields.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void WriteTo(pb::CodedOutputStream output) {
      if (responseCase_ == ResponseOneofCase.ServerConfResp) {
        // Each raw tag is (field number << 3) | 2, where wire type 2 means length-delimited. Here
        // that is (1 << 3) | 2 = 10. WriteMessage then writes a length prefix and the sub-message
        // bytes.
        output.WriteRawTag(10);
        output.WriteMessage(ServerConfResp);
      }
      if (responseCase_ == ResponseOneofCase.LightConfResp) {
        // Field 2: (2 << 3) | 2 = 18.
        output.WriteRawTag(18);
        output.WriteMessage(LightConfResp);
      }
      if (responseCase_ == ResponseOneofCase.ObjConfResp) {
        output.WriteRawTag(26);
        output.WriteMessage(ObjConfResp);
      }
      if (responseCase_ == ResponseOneofCase.ScanDevConfResp) {
        output.WriteRawTag(34);
        output.WriteMessage(ScanDevConfResp);
      }
      if (responseCase_ == ResponseOneofCase.CConfResp) {
        output.WriteRawTag(42);
        output.WriteMessage(CConfResp);
      }
      if (responseCase_ == ResponseOneofCase.MeasConfResp) {
        output.WriteRawTag(50);
        output.WriteMessage(MeasConfResp);
      }
      if (responseCase_ == ResponseOneofCase.MeasProcConfResp) {
        output.WriteRawTag(58);
        output.WriteMessage(MeasProcConfResp);
      }
      if (responseCase_ == ResponseOneofCase.LiveParameterResp) {
        output.WriteRawTag(66);
        output.WriteMessage(LiveParameterResp);
      }
      if (responseCase_ == ResponseOneofCase.PosStageConfResp) {
        output.WriteRawTag(74);
        output.WriteMessage(PosStageConfResp);
      }
      if (responseCase_ == ResponseOneofCase.CalibConfResp) {
        // Field 10: (10 << 3) | 2 = 82.
        output.WriteRawTag(82);
        output.WriteMessage(CalibConfResp);
      }
      if (responseCase_ == ResponseOneofCase.DataResp) {
        output.WriteRawTag(90);
        output.WriteMessage(DataResp);
      }
      if (responseCase_ == ResponseOneofCase.ErrResp) {
        // Field 12: (12 << 3) | 2 = 98. Every tag here is below 128, so each one takes a single
        // varint byte.
        output.WriteRawTag(98);
        output.WriteMessage(ErrResp);
      }
      // Unknown fields are written after the known field, so content read from a peer is passed on
      // unchanged when the message is written again.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    /// <summary>
    /// Must give exactly the byte count that WriteTo produces, because callers use it to size
    /// buffers and length prefixes.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      if (responseCase_ == ResponseOneofCase.ServerConfResp) {
        // The 1 is the one-byte tag (every tag here is below 128). ComputeMessageSize adds the
        // length prefix and the body. For example, a 5-byte sub-message costs 1 + 1 + 5 = 7 bytes.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ServerConfResp);
      }
      if (responseCase_ == ResponseOneofCase.LightConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(LightConfResp);
      }
      if (responseCase_ == ResponseOneofCase.ObjConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ObjConfResp);
      }
      if (responseCase_ == ResponseOneofCase.ScanDevConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ScanDevConfResp);
      }
      if (responseCase_ == ResponseOneofCase.CConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(CConfResp);
      }
      if (responseCase_ == ResponseOneofCase.MeasConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(MeasConfResp);
      }
      if (responseCase_ == ResponseOneofCase.MeasProcConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(MeasProcConfResp);
      }
      if (responseCase_ == ResponseOneofCase.LiveParameterResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(LiveParameterResp);
      }
      if (responseCase_ == ResponseOneofCase.PosStageConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(PosStageConfResp);
      }
      if (responseCase_ == ResponseOneofCase.CalibConfResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(CalibConfResp);
      }
      if (responseCase_ == ResponseOneofCase.DataResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(DataResp);
      }
      if (responseCase_ == ResponseOneofCase.ErrResp) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ErrResp);
      }
      // Only counted when present, which mirrors the null check in WriteTo.
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    /// <summary>
    /// Merges another instance in, following protobuf rules. A null argument does nothing. If the
    /// other message has no active case, only its unknown fields are merged.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(WLIResponse other) {
      if (other == null) {
        return;
      }
      // If both messages share the active case, the other payload is merged field by field into
      // the existing one. If the cases differ, the getter here reads null, so a fresh instance is
      // created, and its setter replaces this message's current payload.
      switch (other.ResponseCase) {
        case ResponseOneofCase.ServerConfResp:
          // The null check covers both "no payload yet" and "a different case is active", because
          // the getter returns null in both situations.
          if (ServerConfResp == null) {
            ServerConfResp = new global::WLIRemote.ServerConfigResponse();
          }
          // Merges into this instance's own sub-message, so other.ServerConfResp itself is never
          // changed or shared.
          ServerConfResp.MergeFrom(other.ServerConfResp);
          break;
        case ResponseOneofCase.LightConfResp:
          if (LightConfResp == null) {
            LightConfResp = new global::WLIRemote.LightConfigResponse();
          }
          LightConfResp.MergeFrom(other.LightConfResp);
          break;
        case ResponseOneofCase.ObjConfResp:
          if (ObjConfResp == null) {
            ObjConfResp = new global::WLIRemote.ObjectiveConfigResponse();
          }
          ObjConfResp.MergeFrom(other.ObjConfResp);
          break;
        case ResponseOneofCase.ScanDevConfResp:
          if (ScanDevConfResp == null) {
            ScanDevConfResp = new global::WLIRemote.ScanDeviceConfigResponse();
          }
          ScanDevConfResp.MergeFrom(other.ScanDevConfResp);
          break;
        case ResponseOneofCase.CConfResp:
          if (CConfResp == null) {
            CConfResp = new global::WLIRemote.CameraConfigResponse();
          }
          CConfResp.MergeFrom(other.CConfResp);
          break;
        case ResponseOneofCase.MeasConfResp:
          if (MeasConfResp == null) {
            MeasConfResp = new global::WLIRemote.MeasurementConfigResponse();
          }
          MeasConfResp.MergeFrom(other.MeasConfResp);
          break;
        case ResponseOneofCase.MeasProcConfResp:
          if (MeasProcConfResp == null) {
            MeasProcConfResp = new global::WLIRemote.MeasProcedureConfigResponse();
          }
          MeasProcConfResp.MergeFrom(other.MeasProcConfResp);
          break;
        case ResponseOneofCase.LiveParameterResp:
          if (LiveParameterResp == null) {
            LiveParameterResp = new global::WLIRemote.LiveParameterResponse();
          }
          LiveParameterResp.MergeFrom(other.LiveParameterResp);
          break;
        case ResponseOneofCase.PosStageConfResp:
          if (PosStageConfResp == null) {
            PosStageConfResp = new global::WLIRemote.PositioningStageConfigResponse();
          }
          PosStageConfResp.MergeFrom(other.PosStageConfResp);
          break;
        case ResponseOneofCase.CalibConfResp:
          if (CalibConfResp == null) {
            CalibConfResp = new global::WLIRemote.CalibrationConfigResponse();
          }
          CalibConfResp.MergeFrom(other.CalibConfResp);
          break;
        case ResponseOneofCase.DataResp:
          if (DataResp == null) {
            DataResp = new global::WLIRemote.DataResponse();
          }
          DataResp.MergeFrom(other.DataResp);
          break;
        case ResponseOneofCase.ErrResp:
          if (ErrResp == null) {
            ErrResp = new global::WLIRemote.ErrorResponse();
          }
          ErrResp.MergeFrom(other.ErrResp);
          break;
      }

      // Unknown fields from both sides are combined by the library helper, which handles a null on
      // either side.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    /// <summary>
    /// Reads wire-format fields from the stream until ReadTag returns 0 at the end of the input.
    /// The same field may appear more than once, and each appearance is merged into what was read
    /// before.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // A tag of 0 is never a valid field tag, so it serves as the stop value at the end of the
      // stream or of a length-limited region.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Tags not listed below are stored rather than dropped, including a known field number
            // that arrives with an unexpected wire type, so it can be written out again.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          // Tag 10 is field 1 with wire type 2; every case label below follows the same (field <<
          // 3) | 2 rule.
          case 10: {
            global::WLIRemote.ServerConfigResponse subBuilder = new global::WLIRemote.ServerConfigResponse();
            // Checked before the setter runs. If the same case is already active, its earlier
            // content is copied into the new builder so that repeated fields merge, as protobuf
            // requires for embedded messages. If another case is active, the builder starts empty
            // and the earlier payload is dropped.
            if (responseCase_ == ResponseOneofCase.ServerConfResp) {
              subBuilder.MergeFrom(ServerConfResp);
            }
            // Reads the length prefix and merges exactly that many bytes into the builder, so a
            // malformed sub-message makes the library throw before anything is assigned.
            input.ReadMessage(subBuilder);
            // Assigned only after a successful read, which makes this the active case and replaces
            // any other payload.
            ServerConfResp = subBuilder;
            break;
          }
          case 18: {
            global::WLIRemote.LightConfigResponse subBuilder = new global::WLIRemote.LightConfigResponse();
            if (responseCase_ == ResponseOneofCase.LightConfResp) {
              subBuilder.MergeFrom(LightConfResp);
            }
            input.ReadMessage(subBuilder);
            LightConfResp = subBuilder;
            break;
          }
          case 26: {
            global::WLIRemote.ObjectiveConfigResponse subBuilder = new global::WLIRemote.ObjectiveConfigResponse();
            if (responseCase_ == ResponseOneofCase.ObjConfResp) {
              subBuilder.MergeFrom(ObjConfResp);
            }
            input.ReadMessage(subBuilder);
            ObjConfResp = subBuilder;
            break;
          }
          case 34: {
            global::WLIRemote.ScanDeviceConfigResponse subBuilder = new global::WLIRemote.ScanDeviceConfigResponse();
            if (responseCase_ == ResponseOneofCase.ScanDevConfResp) {
              subBuilder.MergeFrom(ScanDevConfResp);
            }
            input.ReadMessage(subBuilder);
            ScanDevConfResp = subBuilder;
            break;
          }
          case 42: {
            global::WLIRemote.CameraConfigResponse subBuilder = new global::WLIRemote.CameraConfigResponse();
            if (responseCase_ == ResponseOneofCase.CConfResp) {
              subBuilder.MergeFrom(CConfResp);
            }
            input.ReadMessage(subBuilder);
            CConfResp = subBuilder;
            break;
          }
          case 50: {
            global::WLIRemote.MeasurementConfigResponse subBuilder = new global::WLIRemote.MeasurementConfigResponse();
            if (responseCase_ == ResponseOneofCase.MeasConfResp) {
              subBuilder.MergeFrom(MeasConfResp);
            }
            input.ReadMessage(subBuilder);
            MeasConfResp = subBuilder;
            break;
          }
          case 58: {
            global::WLIRemote.MeasProcedureConfigResponse subBuilder = new global::WLIRemote.MeasProcedureConfigResponse();
            if (responseCase_ == ResponseOneofCase.MeasProcConfResp) {
              subBuilder.MergeFrom(MeasProcConfResp);
            }
            input.ReadMessage(subBuilder);
            MeasProcConfResp = subBuilder;
            break;
          }
          case 66: {
            global::WLIRemote.LiveParameterResponse subBuilder = new global::WLIRemote.LiveParameterResponse();
            if (responseCase_ == ResponseOneofCase.LiveParameterResp) {
              subBuilder.MergeFrom(LiveParameterResp);
            }
            input.ReadMessage(subBuilder);
            LiveParameterResp = subBuilder;
            break;
          }
          case 74: {
            global::WLIRemote.PositioningStageConfigResponse subBuilder = new global::WLIRemote.PositioningStageConfigResponse();
            if (responseCase_ == ResponseOneofCase.PosStageConfResp) {
              subBuilder.MergeFrom(PosStageConfResp);
            }
            input.ReadMessage(subBuilder);
            PosStageConfResp = subBuilder;
            break;
          }
          case 82: {
            global::WLIRemote.CalibrationConfigResponse subBuilder = new global::WLIRemote.CalibrationConfigResponse();
            if (responseCase_ == ResponseOneofCase.CalibConfResp) {
              subBuilder.MergeFrom(CalibConfResp);
            }
            input.ReadMessage(subBuilder);
            CalibConfResp = subBuilder;
            break;
          }
          case 90: {
            global::WLIRemote.DataResponse subBuilder = new global::WLIRemote.DataResponse();
            if (responseCase_ == ResponseOneofCase.DataResp) {
              subBuilder.MergeFrom(DataResp);
            }
            input.ReadMessage(subBuilder);
            DataResp = subBuilder;
            break;
          }
          // Tag 98 is field 12. The last one in the stream wins: if both an error response and,
          // say, a data response arrive, whichever comes later becomes the active case.
          case 98: {
            global::WLIRemote.ErrorResponse subBuilder = new global::WLIRemote.ErrorResponse();
            if (responseCase_ == ResponseOneofCase.ErrResp) {
              subBuilder.MergeFrom(ErrResp);
            }
            input.ReadMessage(subBuilder);
            ErrResp = subBuilder;
            break;
          }
        }
      }
    }

  }

  #endregion

}

#endregion Designer generated code
