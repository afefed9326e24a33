/*
 * A configuration service that owns one ConfigurationStub for its whole lifetime and delegates
 * loading to it. Saving and deleting do nothing. RegisterTypes puts this instance and its
 * configuration into the container, so anything resolving either interface gets these same
 * objects.
 */
using LanreFen.BlueFire.Core.Data.Configuration;
using LanreFen.BlueFire.Core.InversionOfControl;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Stubs
{
  public class ConfigurationServiceStub : IConfigurationService
  {
    #region Private Members

    private readonly ConfigurationStub _configuration;

    #endregion

    #region Constructors

    public ConfigurationServiceStub()
    {
      _configuration = new ConfigurationStub();
    }

    #endregion

    #region Public Properties

    public IConfiguration Configuration => _configuration;

    #endregion

    #region Public Functions

    public void LoadConfiguration( string configurationFilePath )
    {
      // The stub's Load ignores the path, so no file is read and later lookups still return
      // defaults.
      _configuration.Load( configurationFilePath );
    }

    public void RegisterTypes( IBlueFireContainer container )
    {
      container.RegisterInstance( this as IConfigurationService );
      container.RegisterInstance( Configuration );
    }

    public void SaveConfiguration( string sectionsName, ConfigurationSection section, bool isNewSection )
    {
    }

    public void DeleteConfiguration( string sectionsName, string removedSectionName )
    {
    }

    #endregion
  }
}
