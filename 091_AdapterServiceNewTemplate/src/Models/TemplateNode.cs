/*
 * Models one measurement-routine template: a node that XmlSerializer can read, holding a localized
 * name and description per culture and one routine file name per unit system. The four-argument
 * constructor links it to the Honeycomb container, builds the unit and GD&T standard choice lists,
 * and wires a create command. When that command runs, OnCreate finds the application adapter and
 * its default item location, builds the target file path from PartName, and picks the template
 * routine under an "Inches" or "MM" folder next to FilePath. It then gathers the create options
 * and hands everything to the host application. Thumbnail methods find or replace image files that
 * share the template file's base name, and store the loaded image in the node's Data.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Xml.Serialization;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Application;
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using Adapter.Service.NewTemplate.Properties;
using Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView;
using System.IO;
using System.Windows.Media.Imaging;
using NLog;

namespace Adapter.Service.NewTemplate.Models
{
    /// <summary>
    /// Defines a collection of measurement routines.
    /// </summary>
    [XmlRoot()]
    public class TemplateNode : BaseTemplate, IFile, IServiceThumbnailUpdate
    {
        /// <summary>
        /// Only the four-argument constructor assigns these three fields. An instance made through
        /// the parameterless constructor, which XmlSerializer uses, keeps them null and gets no
        /// CreateFileCommand.
        /// </summary>
        private readonly IHoneycombContainer _honeycombContainer;
        private readonly ITelemetryClient _telemetryClient;
        private readonly EmbeddedTemplateDetailsViewModel _detailsViewModel;

        /// <summary>
        /// One static logger is shared by every instance, so UpdateThumbnail can log through it
        /// while it works on another node.
        /// </summary>
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        /// <inheritdoc />
        [XmlIgnore]
        public IList<String> FileNames { get; }

        /// <inheritdoc />
        [XmlIgnore]
        public String FilePath { get; set; }

        #region Properties Localization

        /// <value>
        /// Gets or sets the property <see cref="NameCs"/>.
        /// </value>
        [XmlElement("Name.cs")]
        public String NameCs
        {
            // Each localized property reads and writes the base class's store under a string key,
            // so the key must match the property name exactly. The XmlElement name, such as
            // "Name.cs", is what appears in the serialized file.
            get { return Get<string>("NameCs"); }
            set { Set(value, "NameCs"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameDe"/>.
        /// </value>
        [XmlElement("Name.de")]
        public String NameDe
        {
            get { return Get<string>("NameDe"); }
            set { Set(value, "NameDe"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameEn"/>.
        /// </value>
        [XmlElement("Name.en")]
        public String NameEn
        {
            get { return Get<string>("NameEn"); }
            set { Set(value, "NameEn"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameEs"/>.
        /// </value>
        [XmlElement("Name.es")]
        public String NameEs
        {
            get { return Get<string>("NameEs"); }
            set { Set(value, "NameEs"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameFr"/>.
        /// </value>
        [XmlElement("Name.fr")]
        public String NameFr
        {
            get { return Get<string>("NameFr"); }
            set { Set(value, "NameFr"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameHu"/>.
        /// </value>
        [XmlElement("Name.hu")]
        public String NameHu
        {
            get { return Get<string>("NameHu"); }
            set { Set(value, "NameHu"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameIt"/>.
        /// </value>
        [XmlElement("Name.it")]
        public String NameIt
        {
            get { return Get<string>("NameIt"); }
            set { Set(value, "NameIt"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameJa"/>.
        /// </value>
        [XmlElement("Name.ja")]
        public String NameJa
        {
            get { return Get<string>("NameJa"); }
            set { Set(value, "NameJa"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameKo"/>.
        /// </value>
        [XmlElement("Name.ko")]
        public String NameKo
        {
            get { return Get<string>("NameKo"); }
            set { Set(value, "NameKo"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameNl"/>.
        /// </value>
        [XmlElement("Name.nl")]
        public String NameNl
        {
            get { return Get<string>("NameNl"); }
            set { Set(value, "NameNl"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NamePl"/>.
        /// </value>
        [XmlElement("Name.Pl")]
        public String NamePl
        {
            // The XmlElement name here is "Name.Pl" with a capital P, and XML element names are
            // case-sensitive, so serialized files must use that exact case for this value to load.
            get { return Get<string>("NamePl"); }
            set { Set(value, "NamePl"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NamePt"/>.
        /// </value>
        [XmlElement("Name.pt")]
        public String NamePt
        {
            get { return Get<string>("NamePt"); }
            set { Set(value, "NamePt"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameRu"/>.
        /// </value>
        [XmlElement("Name.ru")]
        public String NameRu
        {
            get { return Get<string>("NameRu"); }
            set { Set(value, "NameRu"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameSv"/>.
        /// </value>
        [XmlElement("Name.sv")]
        public String NameSv
        {
            get { return Get<string>("NameSv"); }
            set { Set(value, "NameSv"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameTr"/>.
        /// </value>
        [XmlElement("Name.tr")]
        public String NameTr
        {
            get { return Get<string>("NameTr"); }
            set { Set(value, "NameTr"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameZhHans"/>.
        /// </value>
        [XmlElement("Name.zh-Hans")]
        public String NameZhHans
        {
            get { return Get<string>("NameZhHans"); }
            set { Set(value, "NameZhHans"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="NameZhHant"/>.
        /// </value>
        [XmlElement("Name.zh-Hant")]
        public String NameZhHant
        {
            get { return Get<string>("NameZhHant"); }
            set { Set(value, "NameZhHant"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionCs"/>.
        /// </value>
        [XmlElement("Description.cs")]
        public String DescriptionCs
        {
            // The description properties use the same keyed Get/Set pattern as the names, one per
            // culture, under "Description.<culture>" elements.
            get { return Get<string>("DescriptionCs"); }
            set { Set(value, "DescriptionCs"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionDe"/>.
        /// </value>
        [XmlElement("Description.de")]
        public String DescriptionDe
        {
            get { return Get<string>("DescriptionDe"); }
            set { Set(value, "DescriptionDe"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionEn"/>.
        /// </value>
        [XmlElement("Description.en")]
        public String DescriptionEn
        {
            get { return Get<string>("DescriptionEn"); }
            set { Set(value, "DescriptionEn"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionEs"/>.
        /// </value>
        [XmlElement("Description.es")]
        public String DescriptionEs
        {
            get { return Get<string>("DescriptionEs"); }
            set { Set(value, "DescriptionEs"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionFr"/>.
        /// </value>
        [XmlElement("Description.fr")]
        public String DescriptionFr
        {
            get { return Get<string>("DescriptionFr"); }
            set { Set(value, "DescriptionFr"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionHu"/>.
        /// </value>
        [XmlElement("Description.hu")]
        public String DescriptionHu
        {
            get { return Get<string>("DescriptionHu"); }
            set { Set(value, "DescriptionHu"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionIt"/>.
        /// </value>
        [XmlElement("Description.it")]
        public String DescriptionIt
        {
            get { return Get<string>("DescriptionIt"); }
            set { Set(value, "DescriptionIt"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionJa"/>.
        /// </value>
        [XmlElement("Description.ja")]
        public String DescriptionJa
        {
            get { return Get<string>("DescriptionJa"); }
            set { Set(value, "DescriptionJa"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionKo"/>.
        /// </value>
        [XmlElement("Description.ko")]
        public String DescriptionKo
        {
            get { return Get<string>("DescriptionKo"); }
            set { Set(value, "DescriptionKo"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionNl"/>.
        /// </value>
        [XmlElement("Description.nl")]
        public String DescriptionNl
        {
            get { return Get<string>("DescriptionNl"); }
            set { Set(value, "DescriptionNl"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionPl"/>.
        /// </value>
        [XmlElement("Description.Pl")]
        public String DescriptionPl
        {
            get { return Get<string>("DescriptionPl"); }
            set { Set(value, "DescriptionPl"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionPt"/>.
        /// </value>
        [XmlElement("Description.pt")]
        public String DescriptionPt
        {
            get { return Get<string>("DescriptionPt"); }
            set { Set(value, "DescriptionPt"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionRu"/>.
        /// </value>
        [XmlElement("Description.ru")]
        public String DescriptionRu
        {
            get { return Get<string>("DescriptionRu"); }
            set { Set(value, "DescriptionRu"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionSv"/>.
        /// </value>
        [XmlElement("Description.sv")]
        public String DescriptionSv
        {
            get { return Get<string>("DescriptionSv"); }
            set { Set(value, "DescriptionSv"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionTr"/>.
        /// </value>
        [XmlElement("Description.tr")]
        public String DescriptionTr
        {
            get { return Get<string>("DescriptionTr"); }
            set { Set(value, "DescriptionTr"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionZhHans"/>.
        /// </value>
        [XmlElement("Description.zh-Hans")]
        public String DescriptionZhHans
        {
            get { return Get<string>("DescriptionZhHans"); }
            set { Set(value, "DescriptionZhHans"); }
        }

        /// <value>
        /// Gets or sets the property <see cref="DescriptionZhHant"/>.
        /// </value>
        [XmlElement("Description.zh-Hant")]
        public String DescriptionZhHant
        {
            get { return Get<string>("DescriptionZhHant"); }
            set { Set(value, "DescriptionZhHant"); }
        }

        #endregion Properties Localization

        #region Properties Units

        /// <value>
        /// Gets or sets the property <see cref="RoutineMillimeters"/>.
        /// </value>
        [XmlElement("Routine.MM")]
        public String RoutineMillimeters { get; set; }

        /// <value>
        /// Gets or sets the property <see cref="RoutineInches"/>.
        /// </value>
        [XmlElement("Routine.INCH")]
        public String RoutineInches { get; set; }

        /// <value>
        /// Gets the property <see cref="HasValidMeasurementRoutine"/>.
        /// </value>
        [XmlIgnore]
        public Boolean HasValidMeasurementRoutine
        {
            // True if at least one unit has a routine file name. For example, RoutineInches
            // "a.prg" with RoutineMillimeters null gives true; both null or empty gives false, and
            // OnCreate then stops.
            get { return !string.IsNullOrEmpty(RoutineInches) || !string.IsNullOrEmpty(RoutineMillimeters); }
        }

        #endregion Properties Units

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TemplateNode"/> class.
        /// </summary>
        public TemplateNode()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TemplateNode"/> class.
        /// </summary>
        /// <param name="i_HoneycombContainer">Reference to Honeycomb.</param>
        /// <param name="i_HostApplication">Reference to host applications.</param>
        /// <param name="i_TelemetryClient">Client for storing telemetry data.</param>
        /// <param name="i_DetailsViewModel">Details inside for template</param>
        public TemplateNode(IHoneycombContainer i_HoneycombContainer, IHostApplication i_HostApplication, ITelemetryClient i_TelemetryClient, EmbeddedTemplateDetailsViewModel i_DetailsViewModel)
            : base(i_HoneycombContainer, i_HostApplication, i_TelemetryClient, i_DetailsViewModel)
        {
            _honeycombContainer = i_HoneycombContainer;
            _telemetryClient = i_TelemetryClient;
            _detailsViewModel = i_DetailsViewModel;

            // The first ServiceNewTemplate registered in the container becomes the parent, or null
            // if there is none.
            ParentService = _honeycombContainer.Services.OfType<ServiceNewTemplate>().FirstOrDefault();

            // Both enums are walked in their declared value order, which sets the order of the
            // items in the choice lists.
            var l_allMeasUnit = Enum.GetValues(typeof(MeasureUnitType)).Cast<MeasureUnitType>().ToList();
            var l_allGDTStandard = Enum.GetValues(typeof(GDTStandardType)).Cast<GDTStandardType>().ToList();
            // New collections are made on every construction, so each node has its own choice
            // lists for the view to bind to.
            AvailableMeasUnit = new System.Collections.ObjectModel.ObservableCollection<UnitItem>();
            AvailableStandard = new System.Collections.ObjectModel.ObservableCollection<GDTStandardItem>();
            foreach (var l_measUnit in l_allMeasUnit)
            {
                // Only INCH and MM get an entry with localized text; any other MeasureUnitType
                // value is skipped.
                switch (l_measUnit)
                {
                    case MeasureUnitType.INCH:
                        AvailableMeasUnit.Add(new UnitItem()
                        { Item = l_measUnit, Text = Properties.Resources.NewTemplate_Inches });
                        break;
                    case MeasureUnitType.MM:
                        AvailableMeasUnit.Add(new UnitItem()
                        { Item = l_measUnit, Text = Properties.Resources.NewTemplate_mm });
                        break;
                }
            }
            foreach (var l_gdtStandard in l_allGDTStandard)
            {
                // Likewise, only ISO and ASME are offered; any other GDTStandardType value is left
                // out of AvailableStandard.
                switch (l_gdtStandard)
                {
                    case GDTStandardType.ISO:
                        AvailableStandard.Add(new GDTStandardItem()
                        { Item = l_gdtStandard, Text = Resources.NewTemplate_ISO });
                        break;
                    case GDTStandardType.ASME:
                        AvailableStandard.Add(new GDTStandardItem()
                        { Item = l_gdtStandard, Text = Resources.NewTemplate_ASME });
                        break;
                }
            }
            // Both selections start at 1; how that number maps to an entry is decided by the base
            // class. UpdateValidUnits may later change SelectedMeasureUnit.
            SelectedMeasureUnit = 1;
            SelectedGDTStandard = 1;
            // The command is enabled only while CanCreate holds. Raising CanExecuteChanged right
            // away makes bound controls evaluate it against the current PartName.
            CreateFileCommand = new RelayCommand(OnCreate, CanCreate);
            CreateFileCommand.RaiseCanExecuteChanged();
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Each early return, both inside and outside the try, skips ResetFields at the end, so the
        /// entered fields stay filled. Only a full run, or an exception that is caught and logged,
        /// reaches the reset.
        /// </summary>
        private void OnCreate()
        {
            if (!Directory.Exists(TemplateDir))
            {
                return;
            }

            // The first adapter that implements IAdapterApplication is used; without one, nothing
            // is created.
            var l_applicationType = _honeycombContainer.Adapters.FirstOrDefault(i_Adapter => i_Adapter is IAdapterApplication) as IAdapterApplication;
            if (l_applicationType == null)
            {
                return;
            }

            // The template routines are looked up in subfolders of the directory that holds this
            // template's own file.
            var l_nodeTemplateFileDir = Path.GetDirectoryName(FilePath);

            try
            {
                // All creation work sits inside this check. An application that lacks default item
                // locations falls through to ResetFields without creating anything.
                if (l_applicationType is IApplicationDefaultItemLocations l_appDefaultItemLocations)
                {
                    // The fetched locations are stored on the node, and only the first entry is
                    // used below.
                    Locations = l_appDefaultItemLocations.GetDefaultItemLocations();

                    var l_defaultItemLocation = Locations?.FirstOrDefault();
                    if (l_defaultItemLocation == null)
                    {
                        return;
                    }

                    // The first file extension of the default location is used, or "*.prg" if it
                    // has none. Path.GetExtension at 528 turns "*.prg" into ".prg".
                    var l_fileExtension = l_defaultItemLocation?.FileExtensions.FirstOrDefault() ?? "*.prg";
                    var l_fileDir = l_defaultItemLocation.Location;
                    // A user-entered Location replaces the default folder only if that directory
                    // exists; otherwise the default location is used.
                    if (!string.IsNullOrEmpty(Location) && Directory.Exists(Location))
                    {
                        l_fileDir = Location;
                    }

                    // The part name becomes the new file's base name. Its own extension is removed
                    // only if that extension, in lowercase, is in ExcludeExtensions.
                    var l_templateFileName = PartName;

                    if (Path.HasExtension(PartName))
                    {
                        var l_templateFileNameExtension = Path.GetExtension(PartName);
                        // If ExcludeExtensions held ".prg", then "Bracket.PRG" would become
                        // "Bracket". A name like "Part.v2", whose extension is not listed, stays
                        // "Part.v2" and yields "Part.v2.prg".
                        if (ExcludeExtensions.Contains(l_templateFileNameExtension.ToLower()))
                        {
                            l_templateFileName = Path.GetFileNameWithoutExtension(PartName);
                        }
                    }

                    var l_filePathExtension = Path.GetExtension(l_fileExtension);

                    var l_measurementTemplatePath = string.Empty;
                    // This check runs only after the location and name work is done; if neither
                    // unit has a routine, an error is logged and the method returns without a
                    // reset.
                    if (!HasValidMeasurementRoutine)
                    {
                        Logger.Error($"Cannot create {PartName} of the {Name} Template");
                        return;
                    }

                    // The chosen unit picks the subfolder and routine name, for example <template
                    // dir>\MM\<RoutineMillimeters>. A MeasureUnit that matches neither case leaves
                    // the path empty.
                    switch (MeasureUnit)
                    {
                        case MeasureUnitType.INCH:
                            l_measurementTemplatePath = Path.Combine(l_nodeTemplateFileDir, "Inches", RoutineInches);
                            break;
                        case MeasureUnitType.MM:
                            l_measurementTemplatePath = Path.Combine(l_nodeTemplateFileDir, "MM", RoutineMillimeters);
                            break;
                    }

                    // The target is the output folder plus base name plus extension; for example,
                    // a folder "Out", base name "Bracket" and extension ".prg" give
                    // Out\Bracket.prg.
                    var l_filePath = Path.Combine(l_fileDir, l_templateFileName + l_filePathExtension);

                    // The source is the template routine, and the file at 552 is the routine to be
                    // created; both are wrapped in RoutineFile objects for the host call.
                    var l_fileToCreate = new RoutineFile();
                    l_fileToCreate.AddFile(l_measurementTemplatePath);

                    var l_newFileCreated = new RoutineFile();
                    l_newFileCreated.AddFile(l_filePath);

                    // This event is sent before the host call, so it is recorded even when the
                    // host implements neither create interface.
                    _telemetryClient.TrackEvent("CreateNewRoutineFromTemplateEvent", new Dictionary<string, string>
                    {
                        { "RoutineFromTemplateCreatedEventAdapterId", "AdapterServiceNewTemplate" }
                    });

                    // The unit and GD&T standard options are always added; serial and revision
                    // numbers are added only when they are not empty.
                    var l_settings = new List<IRoutineCreateOption>();
                    
                    var l_unitRoutineSettings = new CreateOptionUnitType()
                    {
                        RoutineCreateOptionUnitType = MeasureUnit,
                    };
                    l_settings.Add(l_unitRoutineSettings);

                    var l_gdtStandardRoutineSettings = new CreateOptionGDTStandard()
                    {
                        RoutineCreateOptionGDTStandardType = GDTStandard,
                    };
                    l_settings.Add(l_gdtStandardRoutineSettings);
                    

                    if (!string.IsNullOrEmpty(SerialNumber))
                    {
                        CreateOptionSerialNumber l_routineSerialNumber = new CreateOptionSerialNumber()
                        {
                            RoutineCreateOptionSerialNumber = SerialNumber
                        };
                        l_settings.Add(l_routineSerialNumber);
                    }

                    if (!string.IsNullOrEmpty(RevisionNumber))
                    {
                        CreateOptionRevisionNumber l_routineRevisionNumber = new CreateOptionRevisionNumber()
                        {
                            RoutineCreateOptionRevisionNumber = RevisionNumber
                        };
                        l_settings.Add(l_routineRevisionNumber);
                    }
                    
                    // The online path needs both the details flag and a host that supports online
                    // creation. Otherwise the offline interface is tried, and if the host supports
                    // neither, nothing is created.
                    if (_detailsViewModel.CreateRoutineOnline && HostApplication is IHostApplicationCreateFromTemplateOnline l_hostApplicationCreateFromTemplateOnline)
                    {
                        l_hostApplicationCreateFromTemplateOnline.CreateFromTemplateOnline(l_newFileCreated, l_settings, l_fileToCreate);
                    }
                    else if (HostApplication is IHostApplicationCreateFromTemplate l_hostApplicationCreateFromTemplate)
                    {
                        l_hostApplicationCreateFromTemplate.CreateFromTemplate(l_newFileCreated, l_settings, l_fileToCreate);
                    }
                }
            }
            catch (Exception ex)
            {
                // Only the exception message is logged, not the stack trace; execution then goes
                // on to ResetFields.
                Logger.Error(ex.Message);
            }

            ResetFields();
        }

        private Boolean CanCreate()
        {
            // Creation is allowed once PartName is not empty; other missing inputs are only found
            // inside OnCreate.
            return !string.IsNullOrEmpty(PartName);
        }

        /// <summary>
        /// Returns null for a missing file. Otherwise it decodes the image to a width of 150
        /// pixels, and WPF keeps the aspect ratio when only the width is set.
        /// </summary>
        private static BitmapImage LoadImage(string i_ThumbnailFilename)
        {
            if (!File.Exists(i_ThumbnailFilename))
            {
                return null;
            }

            var l_bitmapImage = new BitmapImage();
            l_bitmapImage.BeginInit();
            // IgnoreImageCache makes the image load from disk each time, so a thumbnail replaced
            // at the same path is shown fresh. OnLoad reads the file fully during EndInit and
            // releases it, which lets UpdateThumbnail delete or overwrite it later.
            l_bitmapImage.CreateOptions = BitmapCreateOptions.IgnoreImageCache;
            l_bitmapImage.UriSource = new Uri(i_ThumbnailFilename);
            l_bitmapImage.DecodePixelWidth = 150;
            l_bitmapImage.CacheOption = BitmapCacheOption.OnLoad;
            l_bitmapImage.EndInit();
            // Freezing makes the bitmap read-only, so it can be used on threads other than the one
            // that created it.
            l_bitmapImage.Freeze();

            return l_bitmapImage;
        }


        /// <summary>
        /// Searches in two passes and returns null if no image is found. Both passes accept only
        /// .png, .jpg, .jpeg and .bmp files.
        /// </summary>
        public BitmapImage LoadThumbnail(FileInfo i_FileInfo)
        {
            if (i_FileInfo?.Directory == null)
            {
                return null;
            }

            // The extension match ignores case, so "PART.PNG" counts as an image.
            var l_filesPng = i_FileInfo.Directory.GetFiles()
                    .Where(i_X => Path.GetExtension(i_X.FullName).Equals(".png", StringComparison.InvariantCultureIgnoreCase) ||
                                  Path.GetExtension(i_X.FullName).Equals(".jpg", StringComparison.InvariantCultureIgnoreCase) ||
                                  Path.GetExtension(i_X.FullName).Equals(".jpeg", StringComparison.InvariantCultureIgnoreCase) ||
                                  Path.GetExtension(i_X.FullName).Equals(".bmp", StringComparison.InvariantCultureIgnoreCase))
                    .ToList();
            foreach (var l_filePng in l_filesPng)
            {
                // The first pass compares the image's base name with the full file name, extension
                // included, using a case-sensitive compare. For "Part.xml", only an image like
                // "Part.xml.png" matches. When several match, the order GetFiles returns decides
                // which one wins.
                if (i_FileInfo.Name.Equals(Path.GetFileNameWithoutExtension(l_filePng.Name)))
                {
                    return (LoadImage(l_filePng.FullName));
                }
            }

            // The second pass swaps the file's extension for each image extension in turn, for
            // example "Part.xml" to "Part.png", then ".jpeg", ".jpg" and ".bmp", and takes the
            // first that exists. When none exists, FirstOrDefault gives null, and
            // File.Exists(null) is false, so null is returned.
            var l_thumbnailFileName = (new[] { ".png", ".jpeg", ".jpg", ".bmp" }.Select(i_X => i_FileInfo.FullName.ReplaceInsensitive(i_FileInfo.Extension, i_X)).FirstOrDefault(File.Exists));
            if (!File.Exists(l_thumbnailFileName))
            {
                return null;
            }

            return (LoadImage(l_thumbnailFileName));
        }

        /// <inheritdoc />
        public async Task<Boolean> UpdateThumbnail(IList<ISecurityToken> i_SecurityTokens, INode i_Node, String i_ImageFullFilename, CancellationToken? i_CancellationToken = default(CancellationToken?), IProgress<IProgressProvider> i_Progress = null)
        {
            // Works on the node passed in, not on this instance. It returns false for a null node,
            // a node that is not a TemplateNode, or a node with an empty FilePath.
            var l_result = false;

            if (i_Node == null)
            {
                await Task.FromResult(false);
                return false;
            }

            if (i_Node is TemplateNode l_templateNode)
            {
                // Data is cleared before any check, so a node with no FilePath is left with null
                // Data even though false is returned.
                l_templateNode.Data = null;

                if (string.IsNullOrEmpty(l_templateNode.FilePath))
                {
                    return false;
                }

                var l_fileInfo = new FileInfo(l_templateNode.FilePath);
                // The new thumbnail keeps the image's extension but takes the template's base
                // name. For example, FilePath Dir\Part.xml with image x.JPG gives Dir\Part.JPG.
                var l_thumbnailFileName = Path.Combine(Path.GetDirectoryName(l_templateNode.FilePath),
                                                                      Path.GetFileNameWithoutExtension(l_templateNode.FilePath) + Path.GetExtension(i_ImageFullFilename));

                var l_filesToBeDeleted = new List<FileInfo>();
                // Old thumbnails with the same base name and any of the four image extensions are
                // collected first. This keeps an image of a different type from being picked up
                // ahead of the new one later.
                l_filesToBeDeleted.AddRange(l_fileInfo.Directory?.GetFiles(Path.GetFileNameWithoutExtension(l_fileInfo.Name) + ".png").ToList() ?? new List<FileInfo>());
                l_filesToBeDeleted.AddRange(l_fileInfo.Directory?.GetFiles(Path.GetFileNameWithoutExtension(l_fileInfo.Name) + ".jpg").ToList() ?? new List<FileInfo>());
                l_filesToBeDeleted.AddRange(l_fileInfo.Directory?.GetFiles(Path.GetFileNameWithoutExtension(l_fileInfo.Name) + ".jpeg").ToList() ?? new List<FileInfo>());
                l_filesToBeDeleted.AddRange(l_fileInfo.Directory?.GetFiles(Path.GetFileNameWithoutExtension(l_fileInfo.Name) + ".bmp").ToList() ?? new List<FileInfo>());

                foreach (var l_fileToBeDeleted in l_filesToBeDeleted)
                {
                    try
                    {
                        // Each delete is tried separately; a failure is logged and the rest are
                        // still processed.
                        if (File.Exists(l_fileToBeDeleted.FullName))
                        {
                            File.Delete(l_fileToBeDeleted.FullName);
                        }
                    }
                    catch (Exception ex)
                    {
                        TemplateNode.Logger.Error(ex);
                    }
                }

                // A null image name means the thumbnail is being removed. The old files are
                // deleted, Data gets a fixed path-data string instead of a bitmap, and the result
                // is true.
                if (i_ImageFullFilename == null)
                {
                    l_templateNode.Data = "M13,9H18.5L13,3.5V9M6,2H14L20,8V20A2,2 0 0,1 18,22H6C4.89,22 4,21.1 4,20V4C4,2.89 4.89,2 6,2M15,18V16H6V18H15M18,14V12H6V14H18Z";
                    l_result = await Task.FromResult(true);
                    return l_result;
                }

                // Any existing file at the target is overwritten. An exception from the copy is
                // not caught here and reaches the caller.
                File.Copy(i_ImageFullFilename, l_thumbnailFileName, true);

                // Reloads through LoadThumbnail, usually found by its second pass. If no image is
                // found, Data stays null, but the result is still true.
                var l_image = LoadThumbnail(l_fileInfo);
                if (l_image != null)
                {
                    l_templateNode.Data = l_image;
                }

                l_result = true;
            }

            return l_result;
        }

        /// <summary>
        /// Updates the valid units that template supports
        /// </summary>
        public void UpdateValidUnits()
        {
            // If neither routine is set, choice stays enabled and the selection is left as it is.
            // If both are set, choice stays enabled. If only one is set, choice is disabled and
            // the selection is forced.
            CanChoseUnits = true;
            if (string.IsNullOrEmpty(RoutineInches) && string.IsNullOrEmpty(RoutineMillimeters))
            {
                return;
            }
            CanChoseUnits = !string.IsNullOrEmpty(RoutineInches) && !string.IsNullOrEmpty(RoutineMillimeters);

            // With only millimeters set, the selection becomes 1; with only inches set, it becomes
            // 0. These two checks never both fire, because of the early return above.
            if (string.IsNullOrEmpty(RoutineInches))
            {
                SelectedMeasureUnit = 1;
            }
            if (string.IsNullOrEmpty(RoutineMillimeters))
            {
                SelectedMeasureUnit = 0;
            }
        }

        #endregion Methods

        /// <inheritdoc />
        public void AddFile(String i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // Adding files to a template node is not supported; every call throws, whatever the
            // arguments.
            throw new NotSupportedException();
        }

    }
}
