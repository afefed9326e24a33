// Interfaces and enums of the execution runtime schema that its classes implement or that its
// members are typed with, but that no file holds.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0
{
    public interface ISdcLogDatabaseEntry : ISdcSerializable, System.ICloneable { }
    public interface ISdcMachineStatus : ISdcSerializable, System.ICloneable { }
    public interface ISdcRequestVector : ISdcSerializable, System.ICloneable { }
    public interface ISdcSuggestPoseRequest : ISdcSerializable, System.ICloneable { }
    public interface ISdcSuggestPoseResponse : ISdcSerializable, System.ICloneable { }
    public interface ISdcSuggestion : ISdcSerializable, System.ICloneable { }
    public interface ISdcToolComponentEndData : ISdcSerializable, IRefable, System.ICloneable { }

    /// <summary>Whether a calibration can be used. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum SdcEnum_Status__SdcCalibration { }

    /// <summary>Which way a hardware communication went. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum SdcEnum_Direction__SdcHardwareCommunicationRecord { }
}
