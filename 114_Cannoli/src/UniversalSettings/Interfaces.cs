namespace Cannoli.UniversalSettings.Interfaces
{
    /// <summary>
    /// Who shares a settings file: the user (local application data), the machine and everyone on
    /// it (common application data) or the user's roaming profile across a domain.
    /// </summary>
    public enum Scope
    {
        User,
        Machine,
        Global,
        Domain,
        LocalMachine
    }

    /// <summary>
    /// A named store of settings values that Settings reads and writes by key.
    /// </summary>
    public interface ISettingsProvider
    {
        string Name { get; set; }

        void Load();

        void Save();

        bool TryGetValue(string i_Key, out string o_Value);

        void SetValue(string i_Key, string i_Value);
    }
}
