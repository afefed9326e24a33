// Interfaces and enums of the database/organisation configuration schema that its classes
// implement or that its members are typed with, but that no file holds.
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0
{
    public interface ISdcConfiguration : ISdcSerializable, System.ICloneable { }
    public interface ISdcDatabaseConfiguration : ISdcSerializable, System.ICloneable { }
    public interface ISdcDatabaseStatus : ISdcSerializable, System.ICloneable { }
    public interface ISdcOrganizationRecord : ISdcSerializable, System.ICloneable { }
    public interface ISdcOrganizationStatus : ISdcSerializable, System.ICloneable { }

    /// <summary>Which way a database is synchronised. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum SdcEnum_SyncDirection__SdcDatabaseConfiguration { }

    /// <summary>State of a database. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum SdcEnum_Status__SdcDatabaseStatus { }

    /// <summary>State of an organisation. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum SdcEnum_Status__SdcOrganizationStatus { }
}
