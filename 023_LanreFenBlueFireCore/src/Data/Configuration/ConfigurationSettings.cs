/*
 * Plain data for one configuration setting: its names, a description, current and default values
 * stored as untyped objects, a type name string and a tag. The parameterless constructors leave
 * every property null, to be filled by an initializer or a deserializer.
 */
namespace LanreFen.BlueFire.Core.Data.Configuration
{
    public class ConfigurationSetting
    {
        public ConfigurationSetting(){ }

        public ConfigurationSetting(
            string name, string displayName, string description, object value, object defaultValue, string typeName, string tag)
        {
            Name = name;
            DisplayName = displayName;
            Description = description;
            Value = value;
            DefaultValue = defaultValue;
            TypeName = typeName;
            Tag = tag;
        }

        public string Name { get; set; }
        public string DisplayName { get; set; }
        public string Description { get; set; }
        public object Value { get; set; }
        public object DefaultValue { get; set; }
        public string TypeName { get; set; }
        public string Tag { get; set; }
    }

    /// <summary>
    /// A setting whose choices are listed in the string array Items. Neither constructor sets
    /// Items, so it stays null until it is assigned.
    /// </summary>
    public class ListConfigurationSetting : ConfigurationSetting
    {
        public ListConfigurationSetting() { }

        public ListConfigurationSetting(
            string name, string displayName, string description, object value, object defaultValue, string typeName, string tag) :
            base(name, displayName, description, value, defaultValue, typeName, tag)
        { }

        public string[] Items { get; set; }
    }
}
