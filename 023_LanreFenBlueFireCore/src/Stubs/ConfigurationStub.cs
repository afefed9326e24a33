/*
 * A configuration that holds no data. Load ignores its path, and GetValue returns default(T),
 * which is null, zero or false. TryGetSection always returns false with a null section, and the
 * save and delete methods do nothing.
 */
using LanreFen.BlueFire.Core.Data.Configuration;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Stubs
{
  public class ConfigurationStub : IConfiguration
  {
    #region Public Functions

    public void Load( string path )
    {
    }

    public T GetValue<T>( string groupName, string settingName )
    {
      return default( T );
    }

    public bool TryGetSection( string sectionsName, out ConfigurationSections section )
    {
      section = null;
      return false;
    }

    public void SaveSection( string sectionName, ConfigurationSection section, bool isNewSection )
    {
    }

    public void DeleteSection( string sectionsName, string deletedSectionName )
    {
    }

    #endregion
  }
}
