/*
 * Holds one configuration or data request chosen from eleven sub-message kinds and moves it to and
 * from the protobuf wire format. All branches share one object field, request_, and a case enum,
 * requestCase_. Each setter writes both, and each getter reads the object only when the case
 * matches, so at most one branch is set at a time. WriteTo and CalculateSize emit just the active
 * branch, then any retained unknown fields. Reading goes through Parser or
 * MergeFrom(CodedInputStream), which turns each recognized tag into a sub-message and keeps
 * unrecognized tags for re-emission. Clone, Equals and GetHashCode all key off the active case.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIRemote {

  /// <summary>
  /// base type for request messages, E.g configuration requests
  /// </summary>
  [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
  public sealed class WLIRequest : pb::IMessage<WLIRequest> {
    /// <summary>
    /// Shared parser whose factory yields an empty WLIRequest. The library then fills it through
    /// MergeFrom(CodedInputStream), so each ParseFrom call returns a fresh message.
    /// </summary>
    private static readonly pb::MessageParser<WLIRequest> _parser = new pb::MessageParser<WLIRequest>(() => new WLIRequest());
    /// <summary>
    /// Fields whose tags this type does not recognize. It stays null until one is read or merged,
    /// and WriteTo writes them back after the known branch so they survive a read-modify-write
    /// round trip.
    /// </summary>
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pb::MessageParser<WLIRequest> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public static pbr::MessageDescriptor Descriptor {
      // Takes the first message type of the descriptor held by WLIRemoteReflection, so index 0
      // must remain this message's position in that descriptor for reflection and diagnostic
      // output to describe the right type.
      get { return global::WLIRemote.WLIRemoteReflection.Descriptor.MessageTypes[0]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      // Explicit interface member that forwards to the static descriptor, so code working through
      // IMessage sees the same descriptor as code using the class directly.
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public WLIRequest() {
    }

    /// <summary>
    /// Deep copy in which only the active branch is cloned, through its own Clone, so the copy
    /// shares no sub-message with the source. When the source's case is None, no case matches and
    /// the copy stays empty.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public WLIRequest(WLIRequest other) : this() {
      switch (other.RequestCase) {
        case RequestOneofCase.ServerConfReq:
          ServerConfReq = other.ServerConfReq.Clone();
          break;
        case RequestOneofCase.LightConfReq:
          LightConfReq = other.LightConfReq.Clone();
          break;
        case RequestOneofCase.ObjConfReq:
          ObjConfReq = other.ObjConfReq.Clone();
          break;
        case RequestOneofCase.ScanDevConfReq:
          ScanDevConfReq = other.ScanDevConfReq.Clone();
          break;
        case RequestOneofCase.CConfReq:
          CConfReq = other.CConfReq.Clone();
          break;
        case RequestOneofCase.MeasConfReq:
          MeasConfReq = other.MeasConfReq.Clone();
          break;
        case RequestOneofCase.MeasProcConfReq:
          MeasProcConfReq = other.MeasProcConfReq.Clone();
          break;
        case RequestOneofCase.LiveParameterReq:
          LiveParameterReq = other.LiveParameterReq.Clone();
          break;
        case RequestOneofCase.PosStageConfReq:
          PosStageConfReq = other.PosStageConfReq.Clone();
          break;
        case RequestOneofCase.CalibConfReq:
          CalibConfReq = other.CalibConfReq.Clone();
          break;
        case RequestOneofCase.DataReq:
          DataReq = other.DataReq.Clone();
          break;
      }

      // Unknown fields are copied too, so a clone re-serializes to the same bytes as its source.
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public WLIRequest Clone() {
      // Delegates to the copy constructor, so editing the clone's branch never changes this
      // instance.
      return new WLIRequest(this);
    }

    /// <summary>Field number for the "ServerConfReq" field.</summary>
    public const int ServerConfReqFieldNumber = 1;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ServerConfigRequest ServerConfReq {
      // Returns null rather than throwing when another branch or none is active, so callers check
      // RequestCase or test the result for null before using it.
      get { return requestCase_ == RequestOneofCase.ServerConfReq ? (ServerConfigRequest) request_ : null; }
      set {
        // Storing into the shared slot replaces whatever branch was there, so assigning a new
        // non-null value switches the case and drops the old branch instead of keeping both.
        request_ = value;
        // Assigning null clears the whole oneof, not just this branch. For example, with
        // LightConfReq active, setting ServerConfReq = null leaves RequestCase at None and
        // LightConfReq at null as well.
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.ServerConfReq;
      }
    }

    /// <summary>Field number for the "LightConfReq" field.</summary>
    public const int LightConfReqFieldNumber = 2;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public LightConfigRequest LightConfReq {
      get { return requestCase_ == RequestOneofCase.LightConfReq ? (LightConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.LightConfReq;
      }
    }

    /// <summary>Field number for the "ObjConfReq" field.</summary>
    public const int ObjConfReqFieldNumber = 3;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ObjectiveConfigRequest ObjConfReq {
      get { return requestCase_ == RequestOneofCase.ObjConfReq ? (ObjectiveConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.ObjConfReq;
      }
    }

    /// <summary>Field number for the "ScanDevConfReq" field.</summary>
    public const int ScanDevConfReqFieldNumber = 4;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public ScanDeviceConfigRequest ScanDevConfReq {
      get { return requestCase_ == RequestOneofCase.ScanDevConfReq ? (ScanDeviceConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.ScanDevConfReq;
      }
    }

    /// <summary>Field number for the "CConfReq" field.</summary>
    public const int CConfReqFieldNumber = 5;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public CameraConfigRequest CConfReq {
      get { return requestCase_ == RequestOneofCase.CConfReq ? (CameraConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.CConfReq;
      }
    }

    /// <summary>Field number for the "MeasConfReq" field.</summary>
    public const int MeasConfReqFieldNumber = 6;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasurementConfigRequest MeasConfReq {
      get { return requestCase_ == RequestOneofCase.MeasConfReq ? (MeasurementConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.MeasConfReq;
      }
    }

    /// <summary>Field number for the "MeasProcConfReq" field.</summary>
    public const int MeasProcConfReqFieldNumber = 7;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public MeasProcedureConfigRequest MeasProcConfReq {
      get { return requestCase_ == RequestOneofCase.MeasProcConfReq ? (MeasProcedureConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.MeasProcConfReq;
      }
    }

    /// <summary>Field number for the "LiveParameterReq" field.</summary>
    public const int LiveParameterReqFieldNumber = 8;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public LiveParameterRequest LiveParameterReq {
      get { return requestCase_ == RequestOneofCase.LiveParameterReq ? (LiveParameterRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.LiveParameterReq;
      }
    }

    /// <summary>Field number for the "PosStageConfReq" field.</summary>
    public const int PosStageConfReqFieldNumber = 9;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public PositioningStageConfigRequest PosStageConfReq {
      get { return requestCase_ == RequestOneofCase.PosStageConfReq ? (PositioningStageConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.PosStageConfReq;
      }
    }

    /// <summary>Field number for the "CalibConfReq" field.</summary>
    public const int CalibConfReqFieldNumber = 10;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public CalibrationConfigRequest CalibConfReq {
      get { return requestCase_ == RequestOneofCase.CalibConfReq ? (CalibrationConfigRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.CalibConfReq;
      }
    }

    /// <summary>Field number for the "DataReq" field.</summary>
    public const int DataReqFieldNumber = 11;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public DataRequest DataReq {
      // Follows the same single-slot pattern as the other ten branches. Field 11 is the highest
      // number here, which gives tag 90 in WriteTo and MergeFrom.
      get { return requestCase_ == RequestOneofCase.DataReq ? (DataRequest) request_ : null; }
      set {
        request_ = value;
        requestCase_ = value == null ? RequestOneofCase.None : RequestOneofCase.DataReq;
      }
    }

    /// <summary>
    /// Single storage slot shared by all eleven branches. While only the setters, ClearRequest and
    /// the merge methods write it, its runtime type matches requestCase_, which keeps the casts in
    /// the getters from failing.
    /// </summary>
    private object request_;
    /// <summary>Enum of possible cases for the "request" oneof.</summary>
    public enum RequestOneofCase {
      /// <summary>
      /// Each case value equals its branch's field number, e.g. DataReq = 11 matches
      /// DataReqFieldNumber = 11. None = 0 marks an empty oneof and is also the default for a new
      /// message.
      /// </summary>
      None = 0,
      ServerConfReq = 1,
      LightConfReq = 2,
      ObjConfReq = 3,
      ScanDevConfReq = 4,
      CConfReq = 5,
      MeasConfReq = 6,
      MeasProcConfReq = 7,
      LiveParameterReq = 8,
      PosStageConfReq = 9,
      CalibConfReq = 10,
      DataReq = 11,
    }
    /// <summary>
    /// Starts as None, so a new WLIRequest writes no bytes in WriteTo unless unknown fields are
    /// present.
    /// </summary>
    private RequestOneofCase requestCase_ = RequestOneofCase.None;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public RequestOneofCase RequestCase {
      // Read-only view of the case; it changes only through the branch setters, ClearRequest and
      // the merge methods.
      get { return requestCase_; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void ClearRequest() {
      // Resets the case and drops the stored reference together, so neither a getter nor WriteTo
      // can see the old branch afterwards.
      requestCase_ = RequestOneofCase.None;
      request_ = null;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override bool Equals(object other) {
      // An argument that is not a WLIRequest becomes null through "as" and so compares unequal.
      return Equals(other as WLIRequest);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public bool Equals(WLIRequest other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // On both sides, every inactive getter returns null, and object.Equals(null, null) is true,
      // so only the active branch is compared by value. If the two messages hold different
      // branches, the first check that pairs null with a non-null value returns false.
      if (!object.Equals(ServerConfReq, other.ServerConfReq)) return false;
      if (!object.Equals(LightConfReq, other.LightConfReq)) return false;
      if (!object.Equals(ObjConfReq, other.ObjConfReq)) return false;
      if (!object.Equals(ScanDevConfReq, other.ScanDevConfReq)) return false;
      if (!object.Equals(CConfReq, other.CConfReq)) return false;
      if (!object.Equals(MeasConfReq, other.MeasConfReq)) return false;
      if (!object.Equals(MeasProcConfReq, other.MeasProcConfReq)) return false;
      if (!object.Equals(LiveParameterReq, other.LiveParameterReq)) return false;
      if (!object.Equals(PosStageConfReq, other.PosStageConfReq)) return false;
      if (!object.Equals(CalibConfReq, other.CalibConfReq)) return false;
      if (!object.Equals(DataReq, other.DataReq)) return false;
      if (RequestCase != other.RequestCase) return false;
      // Unknown fields count toward equality, so two messages with the same branch but different
      // retained unknown tags are unequal.
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override int GetHashCode() {
      // The hash starts at 1 and is XORed with the active branch's hash, the case number and any
      // unknown fields. Only the active branch contributes, which keeps the hash consistent with
      // Equals above.
      int hash = 1;
      if (requestCase_ == RequestOneofCase.ServerConfReq) hash ^= ServerConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.LightConfReq) hash ^= LightConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.ObjConfReq) hash ^= ObjConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.ScanDevConfReq) hash ^= ScanDevConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.CConfReq) hash ^= CConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.MeasConfReq) hash ^= MeasConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.MeasProcConfReq) hash ^= MeasProcConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.LiveParameterReq) hash ^= LiveParameterReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.PosStageConfReq) hash ^= PosStageConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.CalibConfReq) hash ^= CalibConfReq.GetHashCode();
      if (requestCase_ == RequestOneofCase.DataReq) hash ^= DataReq.GetHashCode();
      // Mixing in the case number makes the hash depend on which branch is set. Two messages whose
      // branch hashes coincide but whose cases are 1 and 2 still differ by an XOR of 3.
      hash ^= (int) requestCase_;
      if (_unknownFields != null) {
        hash ^= _unknownFields.GetHashCode();
      }
      return hash;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public override string ToString() {
      // Renders the message as JSON for logs and debugging through the library's diagnostic
      // formatter.
      return pb::JsonFormatter.ToDiagnosticString(this);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void WriteTo(pb::CodedOutputStream output) {
      // Each tag is the field number shifted left three bits, ORed with wire type 2 for
      // length-delimited data. ServerConfReq gets 1 << 3 | 2 = 10, and DataReq gets 11 << 3 | 2 =
      // 90. At most one of these blocks runs.
      if (requestCase_ == RequestOneofCase.ServerConfReq) {
        output.WriteRawTag(10);
        // WriteMessage puts the sub-message's length before its bytes, which lets a reader tell
        // where the nested message ends.
        output.WriteMessage(ServerConfReq);
      }
      if (requestCase_ == RequestOneofCase.LightConfReq) {
        output.WriteRawTag(18);
        output.WriteMessage(LightConfReq);
      }
      if (requestCase_ == RequestOneofCase.ObjConfReq) {
        output.WriteRawTag(26);
        output.WriteMessage(ObjConfReq);
      }
      if (requestCase_ == RequestOneofCase.ScanDevConfReq) {
        output.WriteRawTag(34);
        output.WriteMessage(ScanDevConfReq);
      }
      if (requestCase_ == RequestOneofCase.CConfReq) {
        output.WriteRawTag(42);
        output.WriteMessage(CConfReq);
      }
      if (requestCase_ == RequestOneofCase.MeasConfReq) {
        output.WriteRawTag(50);
        output.WriteMessage(MeasConfReq);
      }
      if (requestCase_ == RequestOneofCase.MeasProcConfReq) {
        output.WriteRawTag(58);
        output.WriteMessage(MeasProcConfReq);
      }
      if (requestCase_ == RequestOneofCase.LiveParameterReq) {
        output.WriteRawTag(66);
        output.WriteMessage(LiveParameterReq);
      }
      if (requestCase_ == RequestOneofCase.PosStageConfReq) {
        output.WriteRawTag(74);
        output.WriteMessage(PosStageConfReq);
      }
      if (requestCase_ == RequestOneofCase.CalibConfReq) {
        output.WriteRawTag(82);
        output.WriteMessage(CalibConfReq);
      }
      if (requestCase_ == RequestOneofCase.DataReq) {
        output.WriteRawTag(90);
        output.WriteMessage(DataReq);
      }
      // Unknown fields go last, after the known branch, in the order they were stored.
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public int CalculateSize() {
      // Must mirror WriteTo exactly, with the same branch test, the same tag and the same unknown
      // fields. If one is changed without the other, the computed size no longer matches the bytes
      // written.
      int size = 0;
      if (requestCase_ == RequestOneofCase.ServerConfReq) {
        // The 1 is the tag's size, because every tag here, 10 through 90, is below 128 and fits in
        // one varint byte. ComputeMessageSize adds the length prefix and the sub-message body. A
        // field number of 16 or higher would need a two-byte tag.
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ServerConfReq);
      }
      if (requestCase_ == RequestOneofCase.LightConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(LightConfReq);
      }
      if (requestCase_ == RequestOneofCase.ObjConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ObjConfReq);
      }
      if (requestCase_ == RequestOneofCase.ScanDevConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(ScanDevConfReq);
      }
      if (requestCase_ == RequestOneofCase.CConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(CConfReq);
      }
      if (requestCase_ == RequestOneofCase.MeasConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(MeasConfReq);
      }
      if (requestCase_ == RequestOneofCase.MeasProcConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(MeasProcConfReq);
      }
      if (requestCase_ == RequestOneofCase.LiveParameterReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(LiveParameterReq);
      }
      if (requestCase_ == RequestOneofCase.PosStageConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(PosStageConfReq);
      }
      if (requestCase_ == RequestOneofCase.CalibConfReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(CalibConfReq);
      }
      if (requestCase_ == RequestOneofCase.DataReq) {
        size += 1 + pb::CodedOutputStream.ComputeMessageSize(DataReq);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(WLIRequest other) {
      // Merging a null message is a no-op rather than an error.
      if (other == null) {
        return;
      }
      // Only the other message's active branch is merged. If it is the same branch as this one,
      // its set fields merge into the existing sub-message. Otherwise the getter returns null, a
      // fresh instance is assigned, and this message switches case, dropping its old branch. When
      // the other message's case is None, no case runs.
      switch (other.RequestCase) {
        case RequestOneofCase.ServerConfReq:
          if (ServerConfReq == null) {
            // Assigning through the setter is what moves requestCase_ to this branch before the
            // merge fills it.
            ServerConfReq = new ServerConfigRequest();
          }
          ServerConfReq.MergeFrom(other.ServerConfReq);
          break;
        case RequestOneofCase.LightConfReq:
          if (LightConfReq == null) {
            LightConfReq = new LightConfigRequest();
          }
          LightConfReq.MergeFrom(other.LightConfReq);
          break;
        case RequestOneofCase.ObjConfReq:
          if (ObjConfReq == null) {
            ObjConfReq = new ObjectiveConfigRequest();
          }
          ObjConfReq.MergeFrom(other.ObjConfReq);
          break;
        case RequestOneofCase.ScanDevConfReq:
          if (ScanDevConfReq == null) {
            ScanDevConfReq = new ScanDeviceConfigRequest();
          }
          ScanDevConfReq.MergeFrom(other.ScanDevConfReq);
          break;
        case RequestOneofCase.CConfReq:
          if (CConfReq == null) {
            CConfReq = new CameraConfigRequest();
          }
          CConfReq.MergeFrom(other.CConfReq);
          break;
        case RequestOneofCase.MeasConfReq:
          if (MeasConfReq == null) {
            MeasConfReq = new MeasurementConfigRequest();
          }
          MeasConfReq.MergeFrom(other.MeasConfReq);
          break;
        case RequestOneofCase.MeasProcConfReq:
          if (MeasProcConfReq == null) {
            MeasProcConfReq = new MeasProcedureConfigRequest();
          }
          MeasProcConfReq.MergeFrom(other.MeasProcConfReq);
          break;
        case RequestOneofCase.LiveParameterReq:
          if (LiveParameterReq == null) {
            LiveParameterReq = new LiveParameterRequest();
          }
          LiveParameterReq.MergeFrom(other.LiveParameterReq);
          break;
        case RequestOneofCase.PosStageConfReq:
          if (PosStageConfReq == null) {
            PosStageConfReq = new PositioningStageConfigRequest();
          }
          PosStageConfReq.MergeFrom(other.PosStageConfReq);
          break;
        case RequestOneofCase.CalibConfReq:
          if (CalibConfReq == null) {
            CalibConfReq = new CalibrationConfigRequest();
          }
          CalibConfReq.MergeFrom(other.CalibConfReq);
          break;
        case RequestOneofCase.DataReq:
          if (DataReq == null) {
            DataReq = new DataRequest();
          }
          DataReq.MergeFrom(other.DataReq);
          break;
      }

      // Unknown fields from the other message are combined with this message's own rather than
      // replacing them.
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // ReadTag returns 0 at the end of input, which ends the loop, and each pass consumes exactly
      // one field.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            // Any tag not listed below is stored in _unknownFields instead of failing the parse.
            // This includes a known field number with an unexpected wire type; for example, field
            // 1 as a varint has tag 8, not 10.
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 10: {
            ServerConfigRequest subBuilder = new ServerConfigRequest();
            // If the same branch is already active, its contents are copied in first. A field
            // repeated on the wire then merges with the earlier occurrence instead of replacing
            // it, as protobuf requires for message fields.
            if (requestCase_ == RequestOneofCase.ServerConfReq) {
              subBuilder.MergeFrom(ServerConfReq);
            }
            // Reads the length prefix, then fills subBuilder from exactly that many bytes.
            input.ReadMessage(subBuilder);
            // Setting through the property switches the case, so if a tag for a different branch
            // arrives later it overwrites this one, and the last branch on the wire wins.
            ServerConfReq = subBuilder;
            break;
          }
          case 18: {
            LightConfigRequest subBuilder = new LightConfigRequest();
            if (requestCase_ == RequestOneofCase.LightConfReq) {
              subBuilder.MergeFrom(LightConfReq);
            }
            input.ReadMessage(subBuilder);
            LightConfReq = subBuilder;
            break;
          }
          case 26: {
            ObjectiveConfigRequest subBuilder = new ObjectiveConfigRequest();
            if (requestCase_ == RequestOneofCase.ObjConfReq) {
              subBuilder.MergeFrom(ObjConfReq);
            }
            input.ReadMessage(subBuilder);
            ObjConfReq = subBuilder;
            break;
          }
          case 34: {
            ScanDeviceConfigRequest subBuilder = new ScanDeviceConfigRequest();
            if (requestCase_ == RequestOneofCase.ScanDevConfReq) {
              subBuilder.MergeFrom(ScanDevConfReq);
            }
            input.ReadMessage(subBuilder);
            ScanDevConfReq = subBuilder;
            break;
          }
          case 42: {
            CameraConfigRequest subBuilder = new CameraConfigRequest();
            if (requestCase_ == RequestOneofCase.CConfReq) {
              subBuilder.MergeFrom(CConfReq);
            }
            input.ReadMessage(subBuilder);
            CConfReq = subBuilder;
            break;
          }
          case 50: {
            MeasurementConfigRequest subBuilder = new MeasurementConfigRequest();
            if (requestCase_ == RequestOneofCase.MeasConfReq) {
              subBuilder.MergeFrom(MeasConfReq);
            }
            input.ReadMessage(subBuilder);
            MeasConfReq = subBuilder;
            break;
          }
          case 58: {
            MeasProcedureConfigRequest subBuilder = new MeasProcedureConfigRequest();
            if (requestCase_ == RequestOneofCase.MeasProcConfReq) {
              subBuilder.MergeFrom(MeasProcConfReq);
            }
            input.ReadMessage(subBuilder);
            MeasProcConfReq = subBuilder;
            break;
          }
          case 66: {
            LiveParameterRequest subBuilder = new LiveParameterRequest();
            if (requestCase_ == RequestOneofCase.LiveParameterReq) {
              subBuilder.MergeFrom(LiveParameterReq);
            }
            input.ReadMessage(subBuilder);
            LiveParameterReq = subBuilder;
            break;
          }
          case 74: {
            PositioningStageConfigRequest subBuilder = new PositioningStageConfigRequest();
            if (requestCase_ == RequestOneofCase.PosStageConfReq) {
              subBuilder.MergeFrom(PosStageConfReq);
            }
            input.ReadMessage(subBuilder);
            PosStageConfReq = subBuilder;
            break;
          }
          case 82: {
            CalibrationConfigRequest subBuilder = new CalibrationConfigRequest();
            if (requestCase_ == RequestOneofCase.CalibConfReq) {
              subBuilder.MergeFrom(CalibConfReq);
            }
            input.ReadMessage(subBuilder);
            CalibConfReq = subBuilder;
            break;
          }
          // Tag 90 is field 11, the last branch. A later tag for any other branch in the same
          // input would still replace it.
          case 90: {
            DataRequest subBuilder = new DataRequest();
            if (requestCase_ == RequestOneofCase.DataReq) {
              subBuilder.MergeFrom(DataReq);
            }
            input.ReadMessage(subBuilder);
            DataReq = subBuilder;
            break;
          }
        }
      }
    }

  }

}

#endregion Designer generated code
