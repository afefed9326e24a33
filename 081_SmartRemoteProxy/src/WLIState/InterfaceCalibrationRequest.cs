/*
 * Holds one calibration-step request as a protobuf message: a repeated list of step-option enum
 * values plus direction, option count, distance, description, step ID, step number and error code.
 * WriteTo and CalculateSize walk the fields in the same order and skip each scalar that holds its
 * default (zero or empty), so they must be changed together. MergeFrom(CodedInputStream) reverses
 * WriteTo by dispatching on wire tags, and MergeFrom(other) combines two in-memory messages. Tags
 * the parser does not know are kept in _unknownFields, so they survive a parse, clone, merge and
 * re-serialize round trip.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIState {
#region Messages
    public sealed class InterfaceCalibrationRequest : pb::IMessage<InterfaceCalibrationRequest> {
        /// <summary>
        /// The shared parser builds each new instance through the parameterless constructor and
        /// then fills it by merging from the input stream.
        /// </summary>
        private static readonly pb::MessageParser<InterfaceCalibrationRequest> _parser = new pb::MessageParser<InterfaceCalibrationRequest>(() => new InterfaceCalibrationRequest());
        /// <summary>
        /// Stays null until an unrecognised tag is parsed or merged in; every use below checks for
        /// null or goes through UnknownFieldSet helpers that accept null.
        /// </summary>
        private pb::UnknownFieldSet _unknownFields;
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public static pb::MessageParser<InterfaceCalibrationRequest> Parser { get { return _parser; } }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public static pbr::MessageDescriptor Descriptor {
            // Picks the third message type declared in the reflection descriptor, so the index
            // must follow the order of messages in that descriptor.
            get { return global::WLIState.WLIStateReflection.Descriptor.MessageTypes[2]; }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        pbr::MessageDescriptor pb::IMessage.Descriptor {
            get { return Descriptor; }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public InterfaceCalibrationRequest() {
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public InterfaceCalibrationRequest(InterfaceCalibrationRequest other) : this() {
            // The repeated field is cloned so that the copy and the source can later add or remove
            // options without affecting each other; the scalar fields are plain value copies, and
            // the string is immutable.
            stepOption_ = other.stepOption_.Clone();
            stepPosDirection_ = other.stepPosDirection_;
            stepOptionIDsNumber_ = other.stepOptionIDsNumber_;
            stepPositioningDistance_ = other.stepPositioningDistance_;
            stepDescription_ = other.stepDescription_;
            stepID_ = other.stepID_;
            stepNumber_ = other.stepNumber_;
            errorCode_ = other.errorCode_;
            _unknownFields = pb::UnknownFieldSet.Clone(other._unknownFields);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public InterfaceCalibrationRequest Clone() {
            return new InterfaceCalibrationRequest(this);
        }

        public const int StepOptionFieldNumber = 1;
        /// <summary>
        /// Tag 10 is field 1 with wire type 2, which is the packed encoding used when the list is
        /// written.
        /// </summary>
        private static readonly pb::FieldCodec<global::WLIState.InterfaceCalibrationRequest.Types.CalirationStepOptions> _repeated_stepOption_codec
            = pb::FieldCodec.ForEnum(10, x => (int) x, x => (global::WLIState.InterfaceCalibrationRequest.Types.CalirationStepOptions) x);
        private readonly pbc::RepeatedField<global::WLIState.InterfaceCalibrationRequest.Types.CalirationStepOptions> stepOption_ = new pbc::RepeatedField<global::WLIState.InterfaceCalibrationRequest.Types.CalirationStepOptions>();
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public pbc::RepeatedField<global::WLIState.InterfaceCalibrationRequest.Types.CalirationStepOptions> StepOption {
            get { return stepOption_; }
        }

        public const int StepPosDirectionFieldNumber = 2;
        /// <summary>
        /// Zero is NoMovement, the default direction, which WriteTo never writes.
        /// </summary>
        private global::WLIState.InterfaceCalibrationRequest.Types.PositioningDirection stepPosDirection_ = 0;
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public global::WLIState.InterfaceCalibrationRequest.Types.PositioningDirection StepPosDirection {
            get { return stepPosDirection_; }
            set {
                stepPosDirection_ = value;
            }
        }

        public const int StepOptionIDsNumberFieldNumber = 3;
        private int stepOptionIDsNumber_;
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public int StepOptionIDsNumber {
            get { return stepOptionIDsNumber_; }
            set {
                stepOptionIDsNumber_ = value;
            }
        }

        public const int StepPositioningDistanceFieldNumber = 4;
        private double stepPositioningDistance_;
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public double StepPositioningDistance {
            get { return stepPositioningDistance_; }
            set {
                stepPositioningDistance_ = value;
            }
        }

        public const int StepDescriptionFieldNumber = 5;
        private string stepDescription_ = "";
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public string StepDescription {
            get { return stepDescription_; }
            set {
                // A null description is rejected here, so the Length checks elsewhere can rely on
                // a non-null string; an empty string counts as unset.
                stepDescription_ = pb::ProtoPreconditions.CheckNotNull(value, "value");
            }
        }

        public const int StepIDFieldNumber = 6;
        private int stepID_;
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public int StepID {
            get { return stepID_; }
            set {
                stepID_ = value;
            }
        }

        public const int StepNumberFieldNumber = 7;
        private int stepNumber_;
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public int StepNumber {
            get { return stepNumber_; }
            set {
                stepNumber_ = value;
            }
        }

        public const int ErrorCodeFieldNumber = 8;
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
            return Equals(other as InterfaceCalibrationRequest);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public bool Equals(InterfaceCalibrationRequest other) {
            if (ReferenceEquals(other, null)) {
                return false;
            }
            if (ReferenceEquals(other, this)) {
                return true;
            }
            // RepeatedField equality compares element by element in order, so the same options in
            // a different order make the messages unequal.
            if(!stepOption_.Equals(other.stepOption_)) return false;
            if (StepPosDirection != other.StepPosDirection) return false;
            if (StepOptionIDsNumber != other.StepOptionIDsNumber) return false;
            // Doubles are compared by their bit patterns, so two NaN values with the same bits are
            // equal, while 0.0 and -0.0 are not.
            if (!pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.Equals(StepPositioningDistance, other.StepPositioningDistance)) return false;
            if (StepDescription != other.StepDescription) return false;
            if (StepID != other.StepID) return false;
            if (StepNumber != other.StepNumber) return false;
            if (ErrorCode != other.ErrorCode) return false;
            // Unknown fields take part in equality, so two messages whose known fields match can
            // still differ.
            return Equals(_unknownFields, other._unknownFields);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public override int GetHashCode() {
            int hash = 1;
            hash ^= stepOption_.GetHashCode();
            // Default values are left out of the hash just as they are left out of the wire form,
            // which keeps equal messages hashing equal.
            if (StepPosDirection != 0) hash ^= StepPosDirection.GetHashCode();
            if (StepOptionIDsNumber != 0) hash ^= StepOptionIDsNumber.GetHashCode();
            // Uses the same bitwise double comparer as Equals so that the hash agrees with
            // equality.
            if (StepPositioningDistance != 0D) hash ^= pbc::ProtobufEqualityComparers.BitwiseDoubleEqualityComparer.GetHashCode(StepPositioningDistance);
            if (StepDescription.Length != 0) hash ^= StepDescription.GetHashCode();
            if (StepID != 0) hash ^= StepID.GetHashCode();
            if (StepNumber != 0) hash ^= StepNumber.GetHashCode();
            if (ErrorCode != 0) hash ^= ErrorCode.GetHashCode();
            if (_unknownFields != null) {
                hash ^= _unknownFields.GetHashCode();
            }
            return hash;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public override string ToString() {
            // Returns a JSON rendering meant for logs and debugging.
            return pb::JsonFormatter.ToDiagnosticString(this);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public void WriteTo(pb::CodedOutputStream output) {
            // Every element of the repeated list is written, including InitialStep entries whose
            // value is zero, because only scalar fields are skipped when they hold their default.
            stepOption_.WriteTo(output, _repeated_stepOption_codec);
            if (StepPosDirection != 0) {
                // Each tag is the field number shifted left by three bits combined with the wire
                // type; for example, field 2 as a varint gives 2*8+0 = 16.
                output.WriteRawTag(16);
                output.WriteEnum((int) StepPosDirection);
            }
            if (StepOptionIDsNumber != 0) {
                output.WriteRawTag(24);
                output.WriteInt32(StepOptionIDsNumber);
            }
            if (StepPositioningDistance != 0D) {
                // Tag 33 is field 4 with wire type 1, a fixed 64-bit value, so the double always
                // takes eight bytes after the tag.
                output.WriteRawTag(33);
                output.WriteDouble(StepPositioningDistance);
            }
            if (StepDescription.Length != 0) {
                // Tag 42 is field 5 with wire type 2, so the string is written with a length
                // prefix.
                output.WriteRawTag(42);
                output.WriteString(StepDescription);
            }
            if (StepID != 0) {
                output.WriteRawTag(48);
                output.WriteInt32(StepID);
            }
            if (StepNumber != 0) {
                output.WriteRawTag(56);
                output.WriteInt32(StepNumber);
            }
            if (ErrorCode != 0) {
                output.WriteRawTag(64);
                output.WriteInt32(ErrorCode);
            }
            // Unknown fields are written last, after all the known fields.
            if (_unknownFields != null) {
                _unknownFields.WriteTo(output);
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public int CalculateSize() {
            int size = 0;
            // The codec computes the packed size of the list, including its tag and length prefix.
            size += stepOption_.CalculateSize(_repeated_stepOption_codec);
            if (StepPosDirection != 0) {
                // Every known tag here fits in one byte, which accounts for the leading 1 in each
                // sum.
                size += 1 + pb::CodedOutputStream.ComputeEnumSize((int) StepPosDirection);
            }
            if (StepOptionIDsNumber != 0) {
                size += 1 + pb::CodedOutputStream.ComputeInt32Size(StepOptionIDsNumber);
            }
            if (StepPositioningDistance != 0D) {
                // One tag byte plus eight bytes for the fixed-width double, matching WriteDouble
                // in WriteTo.
                size += 1 + 8;
            }
            if (StepDescription.Length != 0) {
                size += 1 + pb::CodedOutputStream.ComputeStringSize(StepDescription);
            }
            if (StepID != 0) {
                size += 1 + pb::CodedOutputStream.ComputeInt32Size(StepID);
            }
            if (StepNumber != 0) {
                size += 1 + pb::CodedOutputStream.ComputeInt32Size(StepNumber);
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
        public void MergeFrom(InterfaceCalibrationRequest other) {
            // Merging from null leaves this message unchanged.
            if (other == null) {
                return;
            }
            // Options are appended, not replaced, so merging the same source twice duplicates its
            // entries.
            stepOption_.Add(other.stepOption_);
            // Only non-default values overwrite this message, so a merge cannot reset a field back
            // to zero or empty; for example, merging a source whose StepID is 0 leaves the current
            // StepID as it is.
            if (other.StepPosDirection != 0) {
                StepPosDirection = other.StepPosDirection;
            }
            if (other.StepOptionIDsNumber != 0) {
                StepOptionIDsNumber = other.StepOptionIDsNumber;
            }
            if (other.StepPositioningDistance != 0D) {
                StepPositioningDistance = other.StepPositioningDistance;
            }
            if (other.StepDescription.Length != 0) {
                StepDescription = other.StepDescription;
            }
            if (other.StepID != 0) {
                StepID = other.StepID;
            }
            if (other.StepNumber != 0) {
                StepNumber = other.StepNumber;
            }
            if (other.ErrorCode != 0) {
                ErrorCode = other.ErrorCode;
            }
            _unknownFields = pb::UnknownFieldSet.MergeFrom(_unknownFields, other._unknownFields);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public void MergeFrom(pb::CodedInputStream input) {
            uint tag;
            // ReadTag returns 0 at the end of the input, which ends the loop; a field that appears
            // again overwrites the earlier value, while list entries accumulate.
            while ((tag = input.ReadTag()) != 0) {
                switch(tag) {
                    default:
                        // Unrecognised tags are stored whole so that re-serializing this message
                        // writes them back out.
                        _unknownFields = pb::UnknownFieldSet.MergeFieldFrom(_unknownFields, input);
                        break;
                    case 10:
                    // Tag 8 is field 1 as a single unpacked varint and tag 10 is the packed form,
                    // so both encodings of the list are accepted.
                    case 8: {
                        stepOption_.AddEntriesFrom(input, _repeated_stepOption_codec);
                        break;
                    }
                    case 16: {
                        // The integer is cast without any range check, so a number outside the
                        // enum's declared members is kept as that raw number.
                        StepPosDirection = (global::WLIState.InterfaceCalibrationRequest.Types.PositioningDirection) input.ReadEnum();
                        break;
                    }
                    case 24: {
                        StepOptionIDsNumber = input.ReadInt32();
                        break;
                    }
                    case 33: {
                        // Reading at tag 33 consumes exactly eight bytes, matching the fixed-width
                        // write.
                        StepPositioningDistance = input.ReadDouble();
                        break;
                    }
                    case 42: {
                        StepDescription = input.ReadString();
                        break;
                    }
                    case 48: {
                        StepID = input.ReadInt32();
                        break;
                    }
                    case 56: {
                        StepNumber = input.ReadInt32();
                        break;
                    }
                    case 64: {
                        ErrorCode = input.ReadInt32();
                        break;
                    }
                }
            }
        }

        #region Nested types
        /// <summary>Container for nested types declared in the InterfaceCalibrationRequest message type.</summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute]
        public static class Types {
            /// <summary>
            /// Entries of the repeated StepOption field; InitialStep, with value 0, is what a field
            /// of this type holds when nothing else is set.
            /// </summary>
            public enum CalirationStepOptions {
                [pbr::OriginalName("InitialStep")] InitialStep = 0,
                [pbr::OriginalName("PreviousStep")] PreviousStep = 1,
                [pbr::OriginalName("NextStep")] NextStep = 2,
                [pbr::OriginalName("CancelCalibration")] CancelCalibration = 3,
                [pbr::OriginalName("FinishCalibration")] FinishCalibration = 4,
                [pbr::OriginalName("ApplyCalibrationResults")] ApplyCalibrationResults = 5,
            }

            /// <summary>
            /// Apart from NoMovement, the declared values are the powers of two 2, 4, 8 and 16;
            /// StepPosDirection holds one value of this type, and any integer read from the wire is
            /// kept as it is.
            /// </summary>
            public enum PositioningDirection {
                [pbr::OriginalName("NoMovement")] NoMovement = 0,
                [pbr::OriginalName("MoveLeft")] MoveLeft = 2,
                [pbr::OriginalName("MoveRight")] MoveRight = 4,
                [pbr::OriginalName("MoveUp")] MoveUp = 8,
                [pbr::OriginalName("MoveDown")] MoveDown = 16,
            }
        }
        #endregion

    }
#endregion

}

#endregion Designer generated code
