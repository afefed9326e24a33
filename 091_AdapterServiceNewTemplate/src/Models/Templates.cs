/*
 * Keeps the in-memory list of templates for the new-template service and the folder tree they are
 * stored in. Init builds the list: first a blank millimetre template, then the templates found in
 * subfolders of a per-application Templates folder under the common application data directory.
 * Templates with UserDefined false are added before user-defined ones. OnAddTemplate, OnRemoveItem
 * and OnEditTemplate change both that folder tree and AllTemplates, then send a LayoutChanged
 * message through the mediator so views refresh. These commands rely on Init having set
 * AllTemplates and TemplateDirectory, and each logs and swallows its own exceptions.
 */
using Adapter.Service.NewTemplate.Extensions;
using Adapter.Service.NewTemplate.Views.NewTemplateWindow;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.Container.Events;
using Honeycomb.Sdk.v1_2.HostApplication;
using Microsoft.Win32;
using NLog;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;

namespace Adapter.Service.NewTemplate.Models
{
    public class Templates
    {
        #region Fields

        /// <summary>
        /// Used only to broadcast LayoutChanged after a template is added, removed or edited.
        /// </summary>
        private readonly IMediator _mediator;

        #region GeneralInfo

        private readonly IHoneycombContainer _container;
        private readonly IServiceCRUDable _parentService;
        private readonly IHostApplication _hostApplication;
        private readonly ITelemetryClient _telemetryClient;
        #endregion GeneralInfo

        #region View
        /// <summary>
        /// Passed into every TemplateNode and BaseTemplate created here, so all nodes share one
        /// details view model.
        /// </summary>
        private readonly Views.EmbeddedTemplateDetailsView.EmbeddedTemplateDetailsViewModel _detailsViewModel; 
        #endregion View

        #region NLog

        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        #endregion NLog

        #region Constant

        /// <summary>
        /// Default icon path data assigned to each node's Data; AddTemplates replaces it with a
        /// thumbnail when one loads.
        /// </summary>
        private const string AdapterIcon = "M13,9H18.5L13,3.5V9M6,2H14L20,8V20A2,2 0 0,1 18,22H6C4.89,22 4,21.1 4,20V4C4,2.89 4.89,2 6,2M15,18V16H6V18H15M18,14V12H6V14H18Z";
        #endregion Constant

        #endregion Fields

        #region Properties

        /// <summary>
        /// Null until Init runs; the commands and the edit tile dereference it. Init always adds
        /// the blank template, so IsLoaded is true after any Init call.
        /// </summary>
        public List<INode> AllTemplates { get; set; }
        public bool IsLoaded => AllTemplates != null && AllTemplates.Any();
        /// <summary>
        /// Set only when the host application implements IHostApplicationInfo; otherwise it stays
        /// null. Directory.CreateDirectory then throws in OnAddTemplate, and the catch there logs
        /// the exception.
        /// </summary>
        public string TemplateDirectory { get; set; }

        #endregion Properties

        #region Constructors
        public Templates(IHoneycombContainer i_Container, IServiceCRUDable i_ParentService, IMediator i_Mediator, IHostApplication i_HostApplication, ITelemetryClient i_TelemetryClient, Views.EmbeddedTemplateDetailsView.EmbeddedTemplateDetailsViewModel i_DetailsViewModel)
        {
            _mediator = i_Mediator;
            _container = i_Container;
            _parentService = i_ParentService;
            _hostApplication = i_HostApplication;
            _telemetryClient = i_TelemetryClient;
            _detailsViewModel = i_DetailsViewModel;
            
            // Loading waits for the container-ready event when the container supports it;
            // otherwise this constructor leaves AllTemplates null until Init is called from
            // elsewhere.
            if (i_Container is IContainerReady containerReady)
            {
                containerReady.ContainerReady += i_Sender =>
                {
                    Init();
                };
            }
        }
        #endregion Constructors

        #region Public Methods
        /// <summary>
        /// Replaces AllTemplates with a new list on every call, so calling it twice reloads from
        /// disk instead of adding duplicates.
        /// </summary>
        public void Init()
        {
            AllTemplates = new List<INode>
            {
                new BaseTemplate(_container,_hostApplication, _telemetryClient, _detailsViewModel)
                {
                    // The blank template is identified by this fixed UID, while loaded templates
                    // use their folder path as UID, so the two cannot collide.
                    UID = "NewMmTemplate",
                    Name = Properties.Resources.Templates_Init_Blank_Template,
                    MeasureUnit = MeasureUnitType.MM,
                    Data = AdapterIcon,
                    Description = Properties.Resources.Templates_Init_Blank_Template_Description,
                    ParentService = _parentService
                }
            };

            if (_hostApplication is IHostApplicationInfo appInfo)
            {
                // Path.Combine skips empty segments, so a null application or version name becomes
                // "" and drops that folder level instead of failing; for example, a null
                // VersionName gives CommonApplicationData\<vendor>\<app>\Templates.
                TemplateDirectory = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Examplesoft", appInfo.Name ?? "", appInfo.VersionName ?? "", "Templates");

                // Returns null when the folder is missing, and the null-conditional calls below
                // then skip both groups.
                var allTemplates = GetTemplatesFromDir(TemplateDirectory);

                // Non-user-defined templates are added first so they list ahead of user-defined
                // ones; within each group the order follows Directory.GetDirectories.
                var adapterDefaultTemplates = allTemplates?.Where(i_X => i_X.UserDefined == false).ToList();
                if (adapterDefaultTemplates != null && adapterDefaultTemplates.Any())
                {
                    AddTemplates(adapterDefaultTemplates);
                }

                var customTemplates = allTemplates?.Where(i_X => i_X.UserDefined).ToList();
                if (customTemplates != null && customTemplates.Any())
                {
                    AddTemplates(customTemplates);
                }
            }
        }

        #endregion Public Methods

        #region Private Methods
        /// <summary>
        /// A subfolder counts as a template only if it contains an XML file named after the folder;
        /// for example, Templates\Bracket must hold Bracket.xml. Folders without that file are
        /// skipped silently, while files that fail to deserialize are logged and skipped. Returns
        /// null if the root folder is missing, otherwise a list that may be empty.
        /// </summary>
        private static List<TemplateNode> GetTemplatesFromDir(string i_TemplateDir)
        {
            if (!Directory.Exists(i_TemplateDir)) return null;

            var templateDirectories = Directory.GetDirectories(i_TemplateDir);

            var templates = new List<TemplateNode>();

            foreach (var templateDirectory in templateDirectories)
            {
                var directoryInfo = new DirectoryInfo(templateDirectory);
                var templateName = directoryInfo.Name;
                var filePath = Path.Combine(templateDirectory, templateName + ".xml");

                if (File.Exists(filePath))
                {
                    // The whole file is read into memory before parsing, because XmlToObject takes
                    // a string.
                    var fileReader = new StreamReader(filePath);
                    var templateText = fileReader.ReadToEnd();
                    fileReader.Close();

                    var templateNode = templateText.XmlToObject<TemplateNode>();

                    if (templateNode == null)
                    {
                        Logger.Error("Cannot Load " + filePath);
                    }
                    else
                    {
                        // Values read from the file are overwritten here: the folder name becomes
                        // Name, the root folder becomes TemplateDir, and the full subfolder path
                        // becomes UID.
                        templateNode.TemplateDir = i_TemplateDir;
                        templateNode.Name = templateName;
                        templateNode.Data = AdapterIcon;
                        // The full subfolder path serves as the template's identity; OnAddTemplate
                        // assigns UIDs the same way, and the membership checks in the commands and
                        // the edit tile compare against it.
                        templateNode.UID = templateDirectory;
                        templateNode.FilePath = filePath;

                        templates.Add(templateNode);
                    }
                }
            }

            return templates;
        }

        /// <summary>
        /// Builds a new TemplateNode for each loaded node, using the container, host, telemetry
        /// client and details view model, copies the persisted fields onto it, attaches the parent
        /// service, and appends it to AllTemplates, which Init must have created first.
        /// </summary>
        private void AddTemplates (List<TemplateNode> i_Templates)
        {
            foreach (var templateNode in i_Templates)
            {
                var addedTemplate = new TemplateNode(_container, _hostApplication, _telemetryClient, _detailsViewModel)
                {
                    TemplateDir = templateNode.TemplateDir,
                    UID = templateNode.UID,
                    Name = templateNode.Name,
                    Data = templateNode.Data,
                    FilePath = templateNode.FilePath,
                    Description = templateNode.Description,
                    RoutineInches = templateNode.RoutineInches,
                    RoutineMillimeters = templateNode.RoutineMillimeters,
                    UserDefined = templateNode.UserDefined,
                    ParentService = _parentService
                };

                //Setting DisplayName by current language
                if (!templateNode.UserDefined)
                {
                    // Only an exact culture name matches a case. For example, "de" selects the
                    // German fields, but "de-DE" or "en-US" fall to the default case and use the
                    // English fields.
                    switch (Cannoli.Services.Services.LanguageService.CurrentLanguage.CultureInfo.Name)
                    {
                        case "cs":
                            addedTemplate.Name = templateNode.NameCs;
                            addedTemplate.Description = templateNode.DescriptionCs;
                            break;
                        case "de":
                            addedTemplate.Name = templateNode.NameDe;
                            addedTemplate.Description = templateNode.DescriptionDe;
                            break;
                        case "es":
                            addedTemplate.Name = templateNode.NameEs;
                            addedTemplate.Description = templateNode.DescriptionEs;
                            break;
                        case "fr":
                            addedTemplate.Name = templateNode.NameFr;
                            addedTemplate.Description = templateNode.DescriptionFr;
                            break;
                        case "hu":
                            addedTemplate.Name = templateNode.NameHu;
                            addedTemplate.Description = templateNode.DescriptionHu;
                            break;
                        case "it":
                            addedTemplate.Name = templateNode.NameIt;
                            addedTemplate.Description = templateNode.DescriptionIt;
                            break;
                        case "ja":
                            addedTemplate.Name = templateNode.NameJa;
                            addedTemplate.Description = templateNode.DescriptionJa;
                            break;
                        case "ko":
                            addedTemplate.Name = templateNode.NameKo;
                            addedTemplate.Description = templateNode.DescriptionKo;
                            break;
                        case "nl":
                            addedTemplate.Name = templateNode.NameNl;
                            addedTemplate.Description = templateNode.DescriptionNl;
                            break;
                        case "pl":
                            addedTemplate.Name = templateNode.NamePl;
                            addedTemplate.Description = templateNode.DescriptionPl;
                            break;
                        case "pt":
                            addedTemplate.Name = templateNode.NamePt;
                            addedTemplate.Description = templateNode.DescriptionPt;
                            break;
                        case "ru":
                            addedTemplate.Name = templateNode.NameRu;
                            addedTemplate.Description = templateNode.DescriptionRu;
                            break;
                        case "sv":
                            addedTemplate.Name = templateNode.NameSv;
                            addedTemplate.Description = templateNode.DescriptionSv;
                            break;
                        case "tr":
                            addedTemplate.Name = templateNode.NameTr;
                            addedTemplate.Description = templateNode.DescriptionTr;
                            break;
                        case "zh-Hans":
                            addedTemplate.Name = templateNode.NameZhHans;
                            addedTemplate.Description = templateNode.DescriptionZhHans;
                            break;
                        case "zh-Hant":
                            addedTemplate.Name = templateNode.NameZhHant;
                            addedTemplate.Description = templateNode.DescriptionZhHant;
                            break;
                        default:
                            addedTemplate.Name = templateNode.NameEn;
                            addedTemplate.Description = templateNode.DescriptionEn;
                            break;
                    }
                }
                // When the language-specific name is missing or empty, the folder name copied
                // earlier is used; Description gets no such fallback and may end up null.
                if (string.IsNullOrEmpty(addedTemplate.Name))
                {
                    addedTemplate.Name = templateNode.Name; 
                }

                //setting thumbnail
                var thumb = addedTemplate.LoadThumbnail(new FileInfo(addedTemplate.FilePath));
                // The thumbnail is loaded using the template's XML file; the default icon data is
                // kept when no thumbnail is returned.
                if (thumb != null)
                {
                    addedTemplate.Data = thumb;
                }

                AllTemplates.Add(addedTemplate);
            }
        }
        #endregion Private Methods

        #region Public Commands

        /// <summary>
        /// Turns a measurement-routine node into a new user-defined template. Only nodes
        /// implementing IFileMeasurementRoutine are accepted. The dialog opens in creation mode
        /// with the routine file name minus its extension, so "Part1.ext" starts as "Part1". After
        /// the user confirms with a non-empty name, the method writes
        /// &lt;TemplateDirectory&gt;\&lt;name&gt;\&lt;name&gt;.xml and copies the routine into an
        /// Inches or MM subfolder.
        /// </summary>
        public async Task OnAddTemplate(INode i_SelectedNode)
        {
            try
            {
                if (!(i_SelectedNode is IFileMeasurementRoutine selectedNode))
                {
                    return;
                }

                if (!Directory.Exists(TemplateDirectory))
                {
                    Directory.CreateDirectory(TemplateDirectory);
                }

                var templateWindow = new Views.NewTemplateWindow.NewTemplateWindow
                {
                    Owner = Cannoli.Services.Services.WindowService.GetOwnerWindow(null)
                };

                if (templateWindow.DataContext is NewTemplateWindowViewModel templateViewModel)
                {
                    templateViewModel.Title = Properties.Resources.TemplateWindow_AddTemplate_Caption;
                    templateViewModel.SelectedTemplateNode = new TemplateNode(_container, _hostApplication, _telemetryClient, _detailsViewModel)
                    {
                        UserDefined = true,
                        Name = Path.GetFileNameWithoutExtension(i_SelectedNode.Name) //init name
                    };
                    templateViewModel.IsCreationMode = true;

                    var dialogResult = templateWindow.ShowDialog();
                    // A null or false dialog result, or an empty name, leaves disk and list
                    // unchanged.
                    if (dialogResult != null && dialogResult.Value && !string.IsNullOrEmpty(templateViewModel.SelectedTemplateNode.Name))
                    {
                        var selectedRoutinePath = string.Empty;
                        var templateDirectory = Path.Combine(TemplateDirectory, templateViewModel.SelectedTemplateNode.Name);
                        var mmSelectedRoutineDir = string.Empty;
                        templateViewModel.SelectedTemplateNode.TemplateDir = TemplateDirectory;
                        // The UID is the template folder path, the same form GetTemplatesFromDir
                        // assigns, so a template created here is matched the same way after a
                        // reload.
                        templateViewModel.SelectedTemplateNode.UID = templateDirectory;
                        templateViewModel.SelectedTemplateNode.Data = AdapterIcon;

                        // The chosen unit decides both the subfolder the routine is copied into
                        // and which routine property records its file name; for MM, routine
                        // "Part1.ext" goes to <name>\MM\Part1.ext and RoutineMillimeters becomes
                        // "Part1.ext".
                        switch (templateViewModel.SelectedTemplateNode.MeasureUnit)
                        {
                            case MeasureUnitType.INCH:
                                mmSelectedRoutineDir = Path.Combine(templateDirectory, "Inches");
                                selectedRoutinePath = Path.Combine(mmSelectedRoutineDir, i_SelectedNode.Name);
                                templateViewModel.SelectedTemplateNode.RoutineInches = i_SelectedNode.Name;
                                break;
                            case MeasureUnitType.MM:
                                mmSelectedRoutineDir = Path.Combine(templateDirectory, "MM");
                                selectedRoutinePath = Path.Combine(mmSelectedRoutineDir, i_SelectedNode.Name);
                                templateViewModel.SelectedTemplateNode.RoutineMillimeters = i_SelectedNode.Name;
                                break;
                            default:
                                break;
                        }

                        var serializedXml =  templateViewModel.SelectedTemplateNode.ObjectToXml();
                        // Serialization runs before any folder is created, so an empty result
                        // returns with nothing written.
                        if (string.IsNullOrEmpty(serializedXml)) return;

                        var path = Path.Combine(templateDirectory, templateViewModel.SelectedTemplateNode.Name + ".xml");
                        templateViewModel.SelectedTemplateNode.FilePath = path; //init filePath

                        if (!Directory.Exists(templateDirectory))
                        {
                            Directory.CreateDirectory(templateDirectory);
                        }

                        // The XML file is written before the routine copy, so if the copy throws,
                        // the XML stays on disk while the node is never added to the list.
                        var xmlWriter = new StreamWriter(path);
                        xmlWriter.Write(serializedXml);
                        xmlWriter.Close();

                        if (!Directory.Exists(mmSelectedRoutineDir))
                        {
                            Directory.CreateDirectory(mmSelectedRoutineDir);
                        }

                        // The source path combines the routine node's FilePath with its Name,
                        // treating FilePath as the containing folder; passing true overwrites an
                        // existing copy at the destination.
                        File.Copy(Path.Combine(selectedNode.FilePath, i_SelectedNode.Name), selectedRoutinePath, true);

                        // The dialog's node is added directly, so it does not go through the
                        // localization and thumbnail steps of AddTemplates.
                        AllTemplates.Add(templateViewModel.SelectedTemplateNode);

                        var serviceInst = _container.Services.OfType<ServiceNewTemplate>().FirstOrDefault();
                        // The message carries the ServiceNewTemplate instance found in the
                        // container, or null if there is none.
                        await _mediator.NotifyColleagues(MessageSecurity.LayoutChanged, serviceInst);

                    }
                }
            }
            catch (Exception exception)
            {
                Logger.Error(exception);
            }
        }

        /// <summary>
        /// Accepts only a TemplateNode whose UID is in AllTemplates. It recursively deletes the
        /// folder containing the node's XML file, including any copied routines, and only then
        /// removes the node from the list and notifies listeners. If the delete throws, the error
        /// is logged and the node stays listed.
        /// </summary>
        public async Task OnRemoveItem(INode i_SelectedNode)
        {
            try
            {
                if (!AllTemplates.Any(i_X => i_X.UID.Equals(i_SelectedNode.UID)))
                {
                    return;
                }

                if (!(i_SelectedNode is TemplateNode selectedNode))
                {
                    return;
                }

                // A node without a folder in its FilePath, such as one with a null or bare file
                // name, yields null or empty here and nothing happens.
                var templateDir = Path.GetDirectoryName(selectedNode.FilePath);
                if (!string.IsNullOrEmpty(templateDir))
                {
                    //Delete folder
                    Directory.Delete(templateDir,true);
                    //remove from tab
                    AllTemplates.Remove(i_SelectedNode);
                    //refresh tab view
                    var serviceInst = _container.Services.OfType<ServiceNewTemplate>().FirstOrDefault();
                    await _mediator.NotifyColleagues(MessageSecurity.LayoutChanged, serviceInst);
                }
            }
            catch (Exception exception)
            {
                Logger.Error(exception);
            }
        }

        /// <summary>
        /// Reloads the template's XML from &lt;folder&gt;\&lt;folder name&gt;.xml instead of
        /// trusting the in-memory node, then opens the dialog in edit mode on a fresh node that
        /// holds only the persisted fields. On confirmation, the dialog's node overwrites that
        /// file, and the live node's Description is updated. A cancelled dialog changes neither the
        /// file nor the listed node.
        /// </summary>
        public async Task OnEditTemplate(INode i_SelectedNode)
        {
            try
            {
                if (!AllTemplates.Any(i_X => i_X.UID.Equals(i_SelectedNode.UID)))
                {
                    return;
                }

                if (!(i_SelectedNode is TemplateNode selectedNode))
                {
                    return;
                }

                //Load xml
                var templateDir = Path.GetDirectoryName(selectedNode.FilePath);

                if (string.IsNullOrEmpty(templateDir))
                {
                    return;
                }

                // The file is located by folder name, which matches FilePath for every template
                // laid out by GetTemplatesFromDir or OnAddTemplate.
                var path = Path.Combine(templateDir, new DirectoryInfo(templateDir).Name + ".xml");

                if (!File.Exists(path))
                {
                    return;
                }

                var fileReader = new StreamReader(path);
                var templateText = fileReader.ReadToEnd();
                fileReader.Close();
                
                var templateNode = templateText.XmlToObject<TemplateNode>();

                //Edit the xml
                var templateWindow = new Views.NewTemplateWindow.NewTemplateWindow
                {
                    Owner = Cannoli.Services.Services.WindowService.GetOwnerWindow(null)
                };

                if (templateWindow.DataContext is NewTemplateWindowViewModel templateViewModel)
                {
                    templateViewModel.Title = Properties.Resources.TemplateWindow_EditTemplate_Caption;
                    // A separate node is edited so that cancelling the dialog leaves the listed
                    // node untouched.
                    templateViewModel.SelectedTemplateNode = new TemplateNode(_container, _hostApplication, _telemetryClient, _detailsViewModel)
                    {
                        Name = templateNode.Name,
                        Description = templateNode.Description,
                        RoutineInches = templateNode.RoutineInches,
                        RoutineMillimeters = templateNode.RoutineMillimeters,
                        UserDefined = templateNode.UserDefined
                    };
                    templateViewModel.IsCreationMode = false;

                    var dialogResult = templateWindow.ShowDialog();
                    // As in OnAddTemplate, only a true result with a non-empty name is saved.
                    if (dialogResult != null && dialogResult.Value && !string.IsNullOrEmpty(templateViewModel.SelectedTemplateNode.Name))
                    {
                        var serializedXml = templateViewModel.SelectedTemplateNode.ObjectToXml();
                        var xmlWriter = new StreamWriter(path);
                        xmlWriter.Write(serializedXml);
                        xmlWriter.Close();

                        // Only Description is copied back to the listed node. A changed Name is
                        // saved in the XML but the folder is not renamed, and on the next load
                        // GetTemplatesFromDir replaces the name with the folder name.
                        var selectedBaseTemplNode = (TemplateNode)i_SelectedNode;
                        selectedBaseTemplNode.Description = templateViewModel.SelectedTemplateNode.Description;

                        // Unlike add and remove, this notification carries the edited node itself
                        // rather than the service instance.
                        await _mediator.NotifyColleagues(MessageSecurity.LayoutChanged, selectedBaseTemplNode);
                    }
                }
            }
            catch (Exception exception)
            {
                Logger.Error(exception);
            }
        }

        #endregion Public Commands
    }

    /// <summary>
    /// Pairs a MeasureUnitType value with display text. Text is stored through the base class
    /// Get/Set helpers, while Item is a plain auto-property.
    /// </summary>
    public class UnitItem : SimpleStateViewModelBase
    {
        public MeasureUnitType Item { get; set; }
        public string Text
        {
            get => Get<string>();
            set => Set(value);
        }
        public UnitItem()
        {

        }
    }
}
