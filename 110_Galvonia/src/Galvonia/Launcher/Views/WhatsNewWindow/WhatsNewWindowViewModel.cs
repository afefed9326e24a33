/*
 * View model for the What's New window. SetConfiguration stores the model, copies its mode and
 * URL, and restores the per-configuration HideWhatsNew flag from persisted settings. Changing that
 * flag writes it back under ConfigKey plus .HideWhatsNew and saves immediately. ShowCommand opens
 * the URL and then closes the window through WindowService.
 */
using System.Diagnostics;
using Galvonia.Launcher.Models;
using Galvonia.Launcher.Services;
using Microsoft.Expression.Interactivity.Core;
using System.Windows.Input;
using Cannoli.UniversalSettings;

namespace Galvonia.Launcher.Views.WhatsNewWindow
{
    public class WhatsNewWindowViewModel : MvvmViewModelBase, IConfigurationViewModel
    {
        public ConfigurationModel.Mode CurrentMode { get; set; }

        public string WhatsNewUrl
        {
            get { return _whatsNewUrl; }
            set
            {
                if ( _whatsNewUrl != value )
                {
                    _whatsNewUrl = value;
                    RaisePropertyChanged( () => WhatsNewUrl );
                }
            }
        }

        private string _whatsNewUrl;


        public bool HideWhatsNew
        {
            get { return _hideWhatsNew; }
            // The settings key is built from _configuration, so SetConfiguration must have stored
            // the model before any change. Because the loaded value is assigned through this
            // setter, a stored true is written and saved again on load.
            set
            {
                if ( _hideWhatsNew != value )
                {
                    _hideWhatsNew = value;
                    RaisePropertyChanged( () => HideWhatsNew );

                    Settings.Set( _configuration.ConfigKey + ".HideWhatsNew", HideWhatsNew );
                    Settings.Save();
                }
            }
        }

        private bool _hideWhatsNew;
        private ConfigurationModel _configuration;


        public ICommand ShowCommand { get; set; }

        public WhatsNewWindowViewModel()
        {
            // SetConfiguration must have run first, because CloseWindow reads the close mode from
            // _configuration.
            ShowCommand = new ActionCommand( () =>
                                             {
                                                 Process.Start( WhatsNewUrl );
                                                 WindowService.CloseWindow( typeof( WhatsNewWindow ), _configuration );
                                             } );
        }

        public ConfigurationModel SetConfiguration( ConfigurationModel i_Model )
        {
            // Assigned first because the HideWhatsNew setter below builds its settings key from
            // it.
            _configuration = i_Model;

            CurrentMode = i_Model.CurrentMode;
            WhatsNewUrl = i_Model.WhatsNew;
            HideWhatsNew = Settings.Get( _configuration.ConfigKey + ".HideWhatsNew", false );

            return i_Model;
        }
    }
}
