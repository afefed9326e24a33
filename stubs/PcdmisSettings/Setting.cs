// Stand-in for the host settings library PcdmisSettings.dll: the description of one user setting
// (PcdmisSettings.Setting) and its enums. Both spellings the callers use are members here
// (DataTypes.Boolean/AccessLevel.Automation/Group.General and DataTypes.STRING/AccessLevel.DEFAULT/Group.GENERAL).
namespace PcdmisSettings
{
    public enum DataTypes { STRING, String = STRING, BOOL, Bool = BOOL, Boolean = BOOL, INT, Int = INT, DOUBLE, Double = DOUBLE }

    public enum AccessLevel { DEFAULT, Default = DEFAULT, All, Automation, System }

    public enum Group { None, GENERAL, General = GENERAL, PartProgram }

    public class Setting
    {
        public string Section { get; set; }
        public string Entry { get; set; }
        public string SearchKey { get; set; }
        public string GuidEntry { get; set; }
        public string OriginalValue { get; set; }
        public DataTypes DataType { get; set; }
        public AccessLevel AccessLevel { get; set; }
        public Group Group { get; set; }
        public string[] DefaultValues { get; set; }
        public bool IsEnabled { get; set; }
    }
}
