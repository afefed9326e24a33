/*
 * Implements the WLIStateResponse protocol-buffer message, which carries two enums taken from
 * WLIStateRequest.Types: the request kind being answered and the user's choice. Its copy,
 * equality, hashing, sizing, writing and merging follow the same rules as WLIStateRequest. A field
 * still at its default (0) is neither written, hashed nor merged over an existing value. Parsing
 * via Parser goes through MergeFrom(CodedInputStream), and unrecognised tags are kept in
 * _unknownFields for rewriting. Descriptor relies on WLIStateReflection listing this type at index
 * 1.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIState {

  /// <summary>
  /// Holds only two enum fields plus any unknown fields read from the wire.
  /// </summary>
  public sealed class WLIStateResponse : pb::IMessage<WLIStateResponse> {
    private static readonly pb::MessageParser<WLIStateResponse> _parser = new pb::MessageParser<WLIStateResponse>(() => new WLIStateResponse());
    private pb::UnknownFieldSet _unknownFields;

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pb::MessageParser<WLIStateResponse> Parser { get { return _parser; } }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public static pbr::MessageDescriptor Descriptor {
      // Index 1 matches this type's position in the registration list in WLIStateReflection's
      // constructor.
      get { return global::WLIState.WLIStateReflection.Descriptor.MessageTypes[1]; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    pbr::MessageDescriptor pb::IMessage.Descriptor {
      get { return Descriptor; }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIStateResponse() {
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIStateResponse(WLIStateResponse other) : this() {
      // Both fields are enum values, so copying them is enough. Only the unknown-field set needs
      // cloning to keep the copy independent.
      responseType_ = other.responseType_;
      userResponse_ = other.userResponse_;
      _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public WLIStateResponse Clone() {
      return new WLIStateResponse(this);
    }

    /// <summary>Field number for the "ResponseType" field.</summary>
    public const int ResponseTypeFieldNumber = 1;
    /// <summary>
    /// Uses the request's ReqType enum, so a response can name the request kind it answers. It
    /// defaults to 0 (LifeSign).
    /// </summary>
    private global::WLIState.WLIStateRequest.Types.ReqType responseType_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIState.WLIStateRequest.Types.ReqType ResponseType {
      get { return responseType_; }
      set {
        responseType_ = value;
      }
    }

    /// <summary>Field number for the "UserResponse" field.</summary>
    public const int UserResponseFieldNumber = 2;
    private global::WLIState.WLIStateRequest.Types.UserResponseType userResponse_ = 0;
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public global::WLIState.WLIStateRequest.Types.UserResponseType UserResponse {
      get { return userResponse_; }
      set {
        userResponse_ = value;
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override bool Equals(object other) {
      return Equals(other as WLIStateResponse);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public bool Equals(WLIStateResponse other) {
      if (ReferenceEquals(other, null)) {
        return false;
      }
      if (ReferenceEquals(other, this)) {
        return true;
      }
      // Enums compare by numeric value, and unknown fields must match as well.
      if (ResponseType != other.ResponseType) return false;
      if (UserResponse != other.UserResponse) return false;
      return Equals(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public override int GetHashCode() {
      // Starts at 1 and XORs in only the non-default fields, which keeps it consistent with
      // Equals.
      int hash = 1;
      if (ResponseType != 0) hash ^= ResponseType.GetHashCode();
      if (UserResponse != 0) hash ^= UserResponse.GetHashCode();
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
      // Tags 8 and 16 are fields 1 and 2 as varints. A field equal to 0 is left out, so a fresh
      // response serializes to zero bytes.
      if (ResponseType != 0) {
        output.WriteRawTag(8);
        output.WriteEnum((int) ResponseType);
      }
      if (UserResponse != 0) {
        output.WriteRawTag(16);
        output.WriteEnum((int) UserResponse);
      }
      if (_unknownFields != null) {
        _unknownFields.WriteTo(output);
      }
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public int CalculateSize() {
      int size = 0;
      // Each enum takes one tag byte plus its varint length. For example, UserResponse = Yes (16)
      // costs 2 bytes.
      if (ResponseType != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) ResponseType);
      }
      if (UserResponse != 0) {
        size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) UserResponse);
      }
      if (_unknownFields != null) {
        size += _unknownFields.CalculateSize();
      }
      return size;
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(WLIStateResponse other) {
      if (other == null) {
        return;
      }
      // A zero value in the other message never overwrites a value set here.
      if (other.ResponseType != 0) {
        ResponseType = other.ResponseType;
      }
      if (other.UserResponse != 0) {
        UserResponse = other.UserResponse;
      }
      _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
    }

    [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
    public void MergeFrom(pb::CodedInputStream input) {
      uint tag;
      // Reads until ReadTag returns 0. A repeated tag overwrites the earlier value, and other tags
      // go to _unknownFields.
      while ((tag = input.ReadTag()) != 0) {
      switch(tag) {
          default:
            _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
            break;
          case 8: {
            // An unknown numeric value is stored by the cast unchanged and written back as the
            // same number.
            ResponseType = (global::WLIState.WLIStateRequest.Types.ReqType) input.ReadEnum();
            break;
          }
          case 16: {
            UserResponse = (global::WLIState.WLIStateRequest.Types.UserResponseType) input.ReadEnum();
            break;
          }
        }
      }
    }

  }

}

#endregion Designer generated code
