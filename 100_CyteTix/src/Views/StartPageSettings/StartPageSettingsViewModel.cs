/*
 * Backs the start page settings view: Load reads the theme and two web-access flags from persisted
 * settings, fills the options list from the container, and checks administrator rights. The
 * setters for those three values write back and save at once, but only when Set reports a change
 * and not at design time. SettingsActivated uses the host application's operator and protected
 * modes to decide whether settings may be edited, and sets a tooltip explaining a lock. The
 * container and host come from the two-argument constructor; the parameterless one leaves them
 * unset.
 */
using System.Collections.ObjectModel;
using System.Security.Principal;
using Cannoli.Services.Models;
using Cannoli.UniversalSettings;
using CyteTix.Core;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_2.HostApplication;

namespace CyteTix.Views.StartPageSettings
{
  public class StartPageSettingsViewModel : ViewModelBase
  {
    #region Fields

    private readonly IHoneycombContainer _container;

    private readonly IHostApplication _hostApplication;

    #endregion

    #region Properties

    public int Theme
    {
      get { return Get<int>(); }
      set
      {
        // Persist only when Set reports a change and outside the designer; the int is stored cast
        // to the Themes enum.
        if (Set(value))
        {
          if (IsInDesignMode == false)
          {
            Settings.Set("PCDMISUniversalSettings", "Theme", (Themes) value);
            Settings.Save();
          }
        }
      }
    }

    public bool AllowAutoWebAccess
    {
      get { return Get<bool>(); }
      set
      {
        if (Set(value))
        {
          if (IsInDesignMode == false)
          {
            Settings.Set("Settings", "AllowAutoWebAccess", value);
            Settings.Save();
          }
        }
      }
    }

    public bool AllowManualWebAccess
    {
      get { return Get<bool>(); }
      set
      {
        if (Set(value))
        {
          if (IsInDesignMode == false)
          {
            Settings.Set("Settings", "AllowManualWebAccess", value);
            Settings.Save();
          }
        }
      }
    }

    public bool CanChangeSettings
    {
      get { return Get<bool>(); }
      set { Set(value); }
    }

    public string SettingsTooltip
    {
      get { return Get<string>(); }
      set { Set(value); }
    }

    public ObservableCollection<IOptionsView> OptionsViews
    {
      get { return Get<ObservableCollection<IOptionsView>>(); }
      set { Set(value); }
    }

    public bool IsRunAsAdministrator
    {
      get { return Get<bool>(); }
      set { Set(value); }
    }

    #endregion

    #region Construction

    public StartPageSettingsViewModel(IHoneycombContainer i_Container, IHostApplication i_HostApplication)
    {
      _container = i_Container;
      _hostApplication = i_HostApplication;
    }

    public StartPageSettingsViewModel()
    {
    }

    #endregion

    #region Methods

    public bool InitializeIsRunAsAdministrator()
    {
      // Builds a principal from the current Windows identity and asks whether it is in the
      // built-in Administrators role.
      WindowsIdentity identity = WindowsIdentity.GetCurrent();
      WindowsPrincipal principal = new WindowsPrincipal(identity);
      return principal.IsInRole(WindowsBuiltInRole.Administrator);
    }

    #endregion

    #region Methods

    public override void Load()
    {
      // Assigning through the properties means each setter may save again if Set reports a change;
      // defaults are Themes.Neutral and true for both flags.
      Theme = (int) Settings.Get("PCDMISUniversalSettings", "Theme", Themes.Neutral);
      AllowAutoWebAccess = Settings.Get("Settings", "AllowAutoWebAccess", true);
      AllowManualWebAccess = Settings.Get("Settings", "AllowManualWebAccess", true);

      // The list is built only on the first Load, so later loads do not add the container's
      // options views a second time.
      if (OptionsViews == null)
      {
        OptionsViews = new ObservableCollection<IOptionsView>();

        _container.ForEach<IOptionsView>(i_Y => { OptionsViews.Add(i_Y); });
      }

      IsRunAsAdministrator = InitializeIsRunAsAdministrator();
    }

    public override void UnLoad()
    {
    }

    public void SettingsActivated(bool i_IsActive)
    {
      // Deactivation leaves the current editing state and tooltip untouched.
      if (!i_IsActive) return;

      // Start permissive; each host mode check below can only turn editing off. A host that
      // implements neither interface leaves settings editable, while operator mode off with
      // protected mode on gives false.
      CanChangeSettings = true;
      
      var modeAware = _hostApplication as IHostApplicationIsOperatorMode;

      if (modeAware != null)
      {
        if (modeAware.HostApplicationIsOperatorMode)
        {
          CanChangeSettings = false;
        }
      }
      
      var protectedModeAware = _hostApplication as IHostApplicationIsProtectedMode;

      if (protectedModeAware != null)
      {
        if (protectedModeAware.HostApplicationIsProtectedMode)
        {
          CanChangeSettings = false;
        }
      }

      // Editable means no tooltip; otherwise the resource message about protected or operator mode
      // explains the lock.
      if (CanChangeSettings)
      {
        SettingsTooltip = null;
      }
      else
      {
        SettingsTooltip = Properties.Resources.SettingsView_CannotChangeSettingsInProtectedOrOperatorMode;
      }
    }

    #endregion
  }
}
