/*
 * Drives the dialog for creating or editing a template, and reports the user's choice through the
 * owner window's DialogResult. Close sets it to false. Done sets it to true, but in creation mode
 * it first checks whether the template file already exists and asks for confirmation before
 * overwriting. Both commands then close the NewTemplateWindow.
 */
using Adapter.Service.NewTemplate.Models;
using Cannoli.Commands;
using Cannoli.Services;
using Cannoli.Services.MessageBox.Types;
using Cannoli.v5_0.Base.ViewModels.Simple;
using System.IO;

using CannoliSettings = Cannoli.UniversalSettings;

namespace Adapter.Service.NewTemplate.Views.NewTemplateWindow
{
    public class NewTemplateWindowViewModel : SimpleStateViewModelBase
    {
        /******* BaseTemplate UI properties */
        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public bool IsCreationMode
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public string Title
        {
            get => Get<string>();
            set => Set(value);
        }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public TemplateNode SelectedTemplateNode
        {
            get => Get<TemplateNode>();
            set => Set(value);
        }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public RelayCommand CloseCommand { get; set; }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public RelayCommand DoneCommand { get; set; }

        /// <summary>
        /// Default contructor
        /// </summary>
        public NewTemplateWindowViewModel()
        {
            CloseCommand = new RelayCommand(() =>
            {
                // DialogResult is set before the window closes so the caller sees a cancel.
                Cannoli.Services.Services.WindowService.GetOwnerWindow(null).DialogResult = false;
                Cannoli.Services.Services.WindowService.CloseWindow(typeof(NewTemplateWindow));
            });

            DoneCommand = new RelayCommand(() =>
            {
                // In edit mode no existence check is made and Done always accepts.
                if (IsCreationMode)
                {
                    // Example: a template named Probe maps to
                    // <SettingsPath>\Templates\Probe\Probe.xml; SelectedTemplateNode must be set
                    // here.
                    var filePath = Path.Combine(Path.Combine(CannoliSettings.Settings.Get<string>("SettingsPath"), "Templates", SelectedTemplateNode.Name), $"{SelectedTemplateNode.Name}.xml");
                    if (File.Exists(filePath))
                    {
                        var messageBoxService = new Cannoli.Services.MessageBox.MessageBoxService();
                        // Answering No returns early and leaves the dialog open; any other answer
                        // falls through to accept.
                        if (messageBoxService.ShowYesNo(string.Format(Properties.Resources.NewTemplate_TargetFile_0_AlreadyExists_IsOkToOverwriteIt_Message, 
                            SelectedTemplateNode.Name), null, DialogIcons.Question) == Cannoli.Services.MessageBox.Types.DialogResults.No)
                            return;
                    }
                }

                // Accepting sets DialogResult to true before closing, which tells the caller to go
                // ahead.
                Cannoli.Services.Services.WindowService.GetOwnerWindow(null).DialogResult = true;
                Cannoli.Services.Services.WindowService.CloseWindow(typeof(NewTemplateWindow));
            });
        }

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }
    }
}
