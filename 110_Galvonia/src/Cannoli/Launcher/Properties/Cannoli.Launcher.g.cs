#pragma warning disable 1591

namespace Galvonia.Launcher.Properties {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal Resources() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Galvonia.Launcher.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        public static string Copyrightlaw_Text {
            get {
                return ResourceManager.GetString("Copyrightlaw_Text", resourceCulture);
            }
        }
        
        public static string Different_Version_Message {
            get {
                return ResourceManager.GetString("Different_Version_Message", resourceCulture);
            }
        }
        
        public static string Different_Version_Title {
            get {
                return ResourceManager.GetString("Different_Version_Title", resourceCulture);
            }
        }
        
        public static string Force_Close_Message {
            get {
                return ResourceManager.GetString("Force_Close_Message", resourceCulture);
            }
        }
        
        public static string Force_Close_Title {
            get {
                return ResourceManager.GetString("Force_Close_Title", resourceCulture);
            }
        }
        
        public static string Main_Copyright {
            get {
                return ResourceManager.GetString("Main_Copyright", resourceCulture);
            }
        }
        
        public static string Main_Copyright_CN {
            get {
                return ResourceManager.GetString("Main_Copyright_CN", resourceCulture);
            }
        }
        
        public static string Main_InternationalCopyrightLabel {
            get {
                return ResourceManager.GetString("Main_InternationalCopyrightLabel", resourceCulture);
            }
        }
        
        public static string Main_LicenseButton {
            get {
                return ResourceManager.GetString("Main_LicenseButton", resourceCulture);
            }
        }
        
        public static string PCDMIS_Running_Message {
            get {
                return ResourceManager.GetString("PCDMIS_Running_Message", resourceCulture);
            }
        }
        
        public static string QualityDrivesProductivityText {
            get {
                return ResourceManager.GetString("QualityDrivesProductivityText", resourceCulture);
            }
        }
        
        public static string RamainCalmText {
            get {
                return ResourceManager.GetString("RamainCalmText", resourceCulture);
            }
        }
        
        public static string Splash_Initializing {
            get {
                return ResourceManager.GetString("Splash_Initializing", resourceCulture);
            }
        }
        
        public static string TerminateWindow_CancelButton {
            get {
                return ResourceManager.GetString("TerminateWindow_CancelButton", resourceCulture);
            }
        }
        
        public static string TerminateWindow_ForceCloseButton {
            get {
                return ResourceManager.GetString("TerminateWindow_ForceCloseButton", resourceCulture);
            }
        }
        
        public static string TerminateWindow_WaitForClose {
            get {
                return ResourceManager.GetString("TerminateWindow_WaitForClose", resourceCulture);
            }
        }
        
        public static string WhatsNewWindow_CheckBox_DontShowAgain {
            get {
                return ResourceManager.GetString("WhatsNewWindow_CheckBox_DontShowAgain", resourceCulture);
            }
        }
        
        public static string WhatsNewWindow_Title_WhatsNew {
            get {
                return ResourceManager.GetString("WhatsNewWindow_Title_WhatsNew", resourceCulture);
            }
        }
    }
}

namespace Galvonia.Launcher.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0" +
        ".0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
    }
}
namespace Galvonia.Launcher.Utilities {
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Windows;
    using System.Windows.Data;
    using System.Windows.Interactivity;
    using System.Windows.Media;
    using System.Windows.Media.Imaging;
    using System.Xml.Linq;
    using System.Xml.XPath;
    using Galvonia.Launcher.Models;
    using Microsoft.Expression.Interactivity.Core;
    using NLog;

    /// <summary>
    /// Utility class to manage the command line
    /// </summary>
    public static class CommandLine
    {
        /// <summary>
        /// Gets or sets the executable with arguments passed on the command line.
        /// </summary>
        /// <value>The specified exe.</value>
        public static string SpecifiedExe { get; set; }

        /// <summary>
        /// Gets or sets the args which were not specified after a seperator '-args'.
        /// </summary>
        /// <value>The args.</value>
        public static IEnumerable<string> Args { get; set; }

        /// <summary>
        /// Splits the command line into its invididual elements, respecting
        /// quotation marks.
        /// </summary>
        /// <param name="i_CommandLine">The command line.</param>
        /// <returns>A list of arguments.</returns>
        public static List<string> SplitCommandLine(string i_CommandLine)
        {
            bool inQuotes = false;

            if (i_CommandLine == null)
            {
                return new List<string>();
            }
            
            return i_CommandLine.Split(i_Arg =>
            {
                if (i_Arg == '"')
                {
                    inQuotes = !inQuotes;
                }

                return !inQuotes && i_Arg == ' ';
            }).Select(i_Arg => i_Arg.Trim().TrimMatchingQuotes('"')).Where(i_Arg => !string.IsNullOrEmpty(i_Arg)).ToList();
        }

        public static string GetExeArgs()
        { 
            var args = SplitCommandLine(SpecifiedExe);    
            args.AddRange(Args.Where(i_Arg => !i_Arg.Contains("{")));
            return args.Skip(1).ToArgs();
        }

        public static string GetExeFullPath()
        {
            var exeFileName = SplitCommandLine(SpecifiedExe).First().Replace("\"", "");
            return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exeFileName));
        }
    }

    public class DataTriggerOnLoad : Microsoft.Expression.Interactivity.Core.DataTrigger
    {
        #region Methods

        protected override void OnAttached()
        {
            base.OnAttached();

            FrameworkElement item = this.AssociatedObject as FrameworkElement;
            if (item != null)
            {
                item.Loaded += this.ItemOnLoaded;
            }
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();

            FrameworkElement item = this.AssociatedObject as FrameworkElement;
            if (item != null)
            {
                item.Loaded -= this.ItemOnLoaded;
            }
        }

        private void ItemOnLoaded(object i_Sender, RoutedEventArgs i_RoutedEventArgs)
        {
            var bindingExpression = BindingOperations.GetBindingExpression(this, PropertyChangedTrigger.BindingProperty);

            // Add dummy value so the UpdateTarget method is always triggered and the correct Value is set
            base.SetCurrentValue(PropertyChangedTrigger.BindingProperty, new object());

            if (bindingExpression != null)
            {
                bindingExpression.UpdateTarget();
            }
        }

        #endregion
    }

    public class NeedToScrollConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value == null) return false;
            var desiredHeight = (double) value;

            return desiredHeight > 100;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }

    public static class StringExtensions
    {
        /// <summary>
        /// Converts a <seealso cref="string"/> array into a single <seealso cref="string"/> containing all
        /// elements of the <seealso cref="string"/> array seperated by a whitespace.
        /// </summary>
        /// <param name="i_Args">The array of <seealso cref="string"/>'s to be converted.</param>
        /// <param name="i_ExcludeArg">An <seealso cref="string"/> to be excluded during the conversion.</param>
        /// <returns>
        /// A <seealso cref="string"/> containing all elements of the input array seperated by a whitespace.
        /// </returns>
        public static string ToArgs(this string[] i_Args, string i_ExcludeArg = null)
        {
            var ret = new List<string>(i_Args);
            if (!string.IsNullOrEmpty(i_ExcludeArg))
            {
                ret.Remove(i_ExcludeArg.Trim("\"".ToCharArray()));
            }

            return ret.Aggregate("", (i_Current, i_Arg) => i_Current + i_Arg + " ");
        }

        /// <summary>
        /// Converts a <seealso cref="string"/> collection into a single <seealso cref="string"/> containing all
        /// elements of the <seealso cref="string"/> collection seperated by a whitespace.
        /// </summary>
        /// <param name="i_Args">The collection of <seealso cref="string"/>'s to be converted.</param>
        /// <param name="i_ExcludeArg">An <seealso cref="string"/> to be excluded during the conversion.</param>
        /// <returns>
        /// A <seealso cref="string"/> containing all elements of the input collection seperated by a whitespace.
        /// </returns>
        public static string ToArgs(this IEnumerable<string> i_Args, string i_ExcludeArg = null)
        {
            var ret = new List<string>(i_Args);
            if (!string.IsNullOrEmpty(i_ExcludeArg))
            {
                ret.Remove(i_ExcludeArg.Trim("\"".ToCharArray()));
            }

            return ret.Aggregate("", (i_Current, i_Arg) => i_Current + i_Arg + " ");
        }

        public static bool CheckURLValid(this string i_Source)
        {
            return Uri.TryCreate(i_Source, UriKind.Absolute, out var uriResult) && uriResult.Scheme == Uri.UriSchemeHttp;
        }

        public static IEnumerable<string> Split(this string i_Str, Func<char, bool> i_Controller)
        {
            int nextPiece = 0;

            for (int c = 0; c < i_Str.Length; c++)
            {
                if (i_Controller(i_Str[c]))
                {
                    yield return i_Str.Substring(nextPiece, c - nextPiece);
                    nextPiece = c + 1;
                }
            }
            yield return i_Str.Substring(nextPiece);
        }

        /// <summary>
        /// Removes the leading and trailing specified quote character from an input string.
        /// </summary>
        public static string TrimMatchingQuotes(this string i_Input, char i_Quote)
        {
            if (i_Input.Length >= 2 &&
                i_Input[0] == i_Quote && i_Input[i_Input.Length - 1] == i_Quote)
                return i_Input.Substring(1, i_Input.Length - 2);

            return i_Input;
        }
    }

    public static class TConverter
    {
        /// <summary>
        /// Change Type for generic type
        /// </summary>
        /// <typeparam name="T">Type</typeparam>
        /// <param name="i_Value">object value</param>
        /// <returns>type</returns>
        public static T ChangeType<T>(object i_Value)
        {
            return (T)ChangeType(typeof(T), i_Value);

        }
        /// <summary>
        /// Change Type 
        /// </summary>
        /// <param name="t">t</param>
        /// <param name="i_Value">Object</param>
        /// <returns>type</returns>
        public static object ChangeType(Type t, object i_Value)
        {
            TypeConverter tc = TypeDescriptor.GetConverter(t);
            return tc.ConvertFrom(i_Value);
        }

        /// <summary>
        /// Register Type Converter
        /// </summary>
        /// <typeparam name="T"> TypeClass</typeparam>
        /// <typeparam name="TC">TypeConvert</typeparam>
        public static void RegisterTypeConverter<T, TC>() where TC : TypeConverter
        {
            TypeDescriptor.AddAttributes(typeof(T), new TypeConverterAttribute(typeof(TC)));
        }

    }

    //****************************** TextElementConverter*******************
    public class TextElementConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext i_Context, Type i_SourceType)
        {
            if (i_SourceType == typeof(System.String))
            {
                return true;
            }
            return base.CanConvertFrom(i_Context, i_SourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext i_Context, System.Globalization.CultureInfo i_Culture, object i_Value)
        {
            if (i_Value is System.String)
            {
                var ToReturn = new TextElement()
                {
                    ColorBrush = new SolidColorBrush(System.Windows.SystemColors.WindowTextColor)
                };

                var splits = ((string)i_Value).Split(';');
                foreach (string split in splits)
                {
                    string[] pair = split.Split('=');
                    switch (pair[0].ToLower().Trim())
                    {
                        case "label":
                            ToReturn.Label = pair[1];
                            break;
                        case "x":
                            ToReturn.X = Galvonia.Launcher.Utilities.TConverter.ChangeType<double>(pair[1]);
                            break;
                        case "y":
                            ToReturn.Y = Galvonia.Launcher.Utilities.TConverter.ChangeType<double>(pair[1]);
                            break;
                        case "brush":
                            ToReturn.ColorBrush = new SolidColorBrush(Galvonia.Launcher.Utilities.TConverter.ChangeType<Color>(pair[1]));
                            break;

                    }


                }
                return ToReturn;
            }

            return base.ConvertFrom(i_Context, i_Culture, i_Value);
        }

        public override object ConvertTo(ITypeDescriptorContext i_Context, System.Globalization.CultureInfo i_Culture, object i_Value, Type i_DestinationType)
        {
            if (i_DestinationType == typeof(System.String))
            {
                return "";
            }

            return base.ConvertTo(i_Context, i_Culture, i_Value, i_DestinationType);

        }
    }

    //****************************** TimerElementConverter*******************

    public class TimerElementConverter : TypeConverter
    {
        public enum Intervals
        {
            Milliseconds,
            Seconds,
            Minutes,
            Unknown
        }

        public override bool CanConvertFrom(ITypeDescriptorContext i_Context, Type i_SourceType)
        {
            if (i_SourceType == typeof(System.String))
            {
                return true;
            }
            return base.CanConvertFrom(i_Context, i_SourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext i_Context, CultureInfo i_Culture, object i_Value)
        {
            if (i_Value is System.String)
            {
                var number = "";

                var interval = Intervals.Unknown;

                var str = i_Value as string;
                for (var i = 0; i < str.Length; i++)
                {
                    if (char.IsNumber(str[i]))
                    {
                        number += str[i];
                        continue;
                    }

                    switch (str[i])
                    {
                        case 'm':
                            interval = Intervals.Milliseconds;
                            break;
                        case 'M':
                            interval = Intervals.Minutes;
                            break;
                        case 's':
                            interval = Intervals.Seconds;
                            break;
                    }
                }

                var count = int.Parse(number, NumberStyles.Integer);

                switch (interval)
                {
                    case Intervals.Milliseconds:
                        return new TimerElement()
                        {
                            TimeSpan = new TimeSpan(0, 0, 0, 0, count)
                        };
                    case Intervals.Seconds:
                        return new TimerElement()
                        {
                            TimeSpan = new TimeSpan(0, 0, 0, count)
                        };
                    case Intervals.Minutes:
                        return new TimerElement()
                        {
                            TimeSpan = new TimeSpan(0, 0, count, 0)
                        };
                }
            }

            return base.ConvertFrom(i_Context, i_Culture, i_Value);
        }
    }

    public static class Utils
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public static BitmapImage LoadSplashImage(string i_Imagefilename, bool i_InforceDpi = false)
        {
            var image = new BitmapImage();
            try
            {
                image.BeginInit();
                image.CacheOption = BitmapCacheOption.OnLoad;
                image.CreateOptions = BitmapCreateOptions.IgnoreImageCache;
                image.UriSource = new Uri(AppDomain.CurrentDomain.BaseDirectory + "\\" + i_Imagefilename, UriKind.Absolute);
                image.EndInit();
                
                if (i_InforceDpi && ((int)image.DpiX != 96 || (int)image.DpiY != 96))
                {
                    MessageBox.Show("Only 96 DPI images are supported");
                    logger.Error("Only 96 DPI images are supported");
                    Application.Current.MainWindow.Close();
                }

            }
            catch (Exception ex)
            {
                logger.Error(ex);
                return null;
            }

            return image;
        }
    }

    /// <summary>
    /// Class for manipulating (load/read/writting) the setting xml files
    /// </summary>
    public class XmlConfigFile
    {
        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        private string _fullFilename;

        private XDocument _document = new XDocument(new XDeclaration("1.0", "UTF-8", "yes"),
            new XElement("Config"));

        #region properties

        public enum ConfigFileOptionVisibility
        {
            Show = 1,
            Hide = 0,
        }

        public string ConfigFileName
        {
            get { return _fullFilename; }
        }

        /// <summary>
        /// Gets the x document.
        /// </summary>
        /// <value>
        /// The x document.
        /// </value>
        public XDocument XDocument
        {
            get { return _document; }
        }
        #endregion properties

        /// <summary>
        /// Load a configuration xml file
        /// </summary>
        public bool LoadXmlFromFile(string i_FullFilename)
        {
            _fullFilename = i_FullFilename;
            _document     = Load(_fullFilename);

            return true;
        }

        private XDocument Load(string i_FullFilename)
        {
            if (File.Exists(i_FullFilename))
            {
                _logger.Trace("Loading ({0})", ConfigFileName);
                _document = XDocument.Load(i_FullFilename);
            }
            return _document;
        }

        public bool LoadXmlFromString(string i_Xml, string i_LocalSettingsXml = null)
        {
            _fullFilename = @"C:\Temp\TempSettings.Config";
            _document = XDocument.Parse(i_Xml);

            return true;
        }

        private XElement CreateOrGetNode(string i_Section, string i_Name, object i_DefaultValue, XDocument i_Document)
        {
            var element = FindElement(i_Document.Root, i_Section, i_Name);
            if (element != null)
            {
                return element;
            }

            // If we went to add something to a previous update, we will reuse that element
            var localElement = string.IsNullOrEmpty(i_Section) ? null : FindElement(i_Document.Root, i_Section, null);

            // If we didn't need to update, we need to create the element
            if (localElement == null)
            {
                XElement newElement = string.IsNullOrEmpty(i_Section)
                                          ? new XElement(i_Name, i_DefaultValue)
                                          : new XElement(i_Section,
                                                         new XElement(i_Name,
                                                                      i_DefaultValue));

                if (i_Document.Root != null)
                {
                    i_Document.Root.Add(newElement);
                    return string.IsNullOrEmpty(i_Section) ? newElement : newElement.Elements().Last();
                }
                else
                {
                    return newElement.Elements().Last();
                }
            }
            else
            {
                var newElement = new XElement(i_Name, i_DefaultValue);
                localElement.Add(newElement);
                return newElement;
            }
        }

        public void AddRootElement(string i_Section, string i_ElementName, string i_Value)
        {
            if (XDocument.Root == null)
                return;

            CreateOrGetNode(i_Section, i_ElementName, i_Value, XDocument);
        }

        private T ParseValue<T>(T i_Default, XElement i_Element)
        {
            var ret = i_Default;

            if (string.IsNullOrEmpty(i_Element.Value))
            {
                return ret;
            }

            try
            {
                if (typeof(T).IsEnum)
                {
                    ret = (T)Enum.Parse(typeof(T), i_Element.Value);
                }
                else
                {
                    ret = (T)TConverter.ChangeType(typeof(T), i_Element.Value);
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                var msg = _fullFilename;
                throw new Exception(
                    string.Format(
                        "Error in configuration file\r\n{0}\r\n\r\nInvalid value '{1}' for <{2}> element",
                        msg,
                        i_Element.Value,
                        i_Element.Name), ex);
            }

            return ret;
        }

        private XElement FindElement(XElement i_Root, string i_Section, string i_ElementName)
        {
            if (string.IsNullOrEmpty(i_ElementName) && !string.IsNullOrEmpty(i_Section))
            {
                return i_Root.Element(i_Section);
            }

            XElement element;

            if (string.IsNullOrEmpty(i_Section))
            {
                element = i_Root.Descendants(XName.Get(i_ElementName)).FirstOrDefault();
            }
            else
            {
                if (!i_Root.Elements(i_Section).Any())
                {
                    i_Root.Add(new XElement(i_Section));
                    return null;
                }

                element = i_Root.XPathSelectElements(string.Format("{0}/{1}", i_Section, i_ElementName))
                                .FirstOrDefault();
            }

            if (element == null && i_ElementName.Contains('.'))
            {
                var elementName = i_ElementName.Substring(0, i_ElementName.IndexOf('.'));
                element = string.IsNullOrEmpty(i_Section)
                              ? i_Root.Descendants(XName.Get(elementName)).FirstOrDefault()
                              : i_Root.XPathSelectElements(string.Format("{0}/{1}", i_Section, elementName))
                                      .FirstOrDefault();
            }
            return element;
        }

        /// <summary>
        /// Returns the element value or the type's default if none found
        /// </summary>
        /// <param name="i_ElementName">Name of element to get</param>
        public T GetElementValue<T>(string i_ElementName)
        {
            return GetElementValue<T>("", i_ElementName, default(T));
        }

        /// <summary>
        /// Returns the element value or the default if none found
        /// </summary>
        /// <param name="i_Section">Section were the element is</param>
        /// <param name="i_ElementName">Element name</param>
        /// <param name="i_Default">Value to return if no value is found</param>
        public T GetElementValue<T>(
                string i_Section,
                string i_ElementName,
                T i_Default,
                ConfigFileOptionVisibility i_AddDefaultValueToConfig = ConfigFileOptionVisibility.Show)
        {
            var element = FindElement(XDocument.Root, i_Section, i_ElementName);

            if (element == null)
            {
                return i_Default;
            }

            return ParseValue(i_Default, element);
        }

        /// <summary>
        /// Returns the element value or the default if none found
        /// </summary>
        /// <param name="i_ElementName">Name of element to get</param>
        /// <param name="i_Default">Value to return if no value is found</param>
        public T GetElementValue<T>(string i_ElementName, T i_Default)
        {
            return GetElementValue("", i_ElementName, i_Default);
        }

        private string FindFile(string i_GetFileName, string i_GetDirectoryName)
        {
            var fileName = Path.Combine(i_GetDirectoryName, i_GetFileName);

            if (File.Exists(fileName))
            {
                return fileName;
            }

            var directory = Path.GetDirectoryName(i_GetDirectoryName);
            fileName = directory != null ? FindFile(i_GetFileName, directory) : null;

            return fileName;
        }
        /// <summary>
        /// Set the element value
        /// </summary>
        public void SetElementValue<T>(string i_ElementName, T i_Value)
        {
            SetElementValue("", i_ElementName, i_Value);
        }

        /// <summary>
        /// Add or replace an element value
        /// </summary>
        public void SetElementValue<T>(string i_Section, string i_ElementName, T i_Value)
        {
            if (i_Value == null)
                return;

            var element = CreateOrGetNode(i_Section, i_ElementName, i_Value, XDocument);
            if (element != null)
                element.Value = i_Value.ToString();
        }

        /// <summary>
        /// Removes an element from the configuration file
        /// </summary>
        public void RemoveElement(string i_Section, string i_ElementName)
        {
            var element = FindElement(XDocument.Root, i_Section, i_ElementName);
            if (element == null)
            {
                return;
            }

            element.Remove();
        }
    }

    public static class WebBrowserUtility
    {
        public static readonly DependencyProperty BindableSourceProperty = DependencyProperty.RegisterAttached(
            "BindableSource", typeof(string), typeof(WebBrowserUtility),
            new UIPropertyMetadata(null, BindableSourcePropertyChanged));
 
        public static string GetBindableSource(DependencyObject i_Obj)
        {
            return (string)i_Obj.GetValue(BindableSourceProperty);
        }

        public static void SetBindableSource(DependencyObject i_Obj, string i_Value)
        {
            i_Obj.SetValue(BindableSourceProperty, i_Value);
        }

        public static void BindableSourcePropertyChanged(
            DependencyObject i_O,
            DependencyPropertyChangedEventArgs i_E)
        {
            var browser = i_O as System.Windows.Controls.WebBrowser;

            var uri = i_E.NewValue as string;
            browser.Source = !string.IsNullOrEmpty(uri) ? new Uri(uri) : null;
        }
    }
}

namespace Galvonia.Launcher.Views {
    
    
    /// <summary>
    /// PCDMISSplash
    /// </summary>
    public class PCDMISSplash : System.Windows.Window, System.Windows.Markup.IComponentConnector {
        
        
        #line 18 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.Viewbox viewbox;
        
        #line default
        #line hidden
        
        
        #line 21 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.VisualStateGroup VisualStateGroup;
        
        #line default
        #line hidden
        
        
        #line 22 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.VisualState Splash;
        
        #line default
        #line hidden
        
        
        #line 35 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.VisualState AboutState;
        
        #line default
        #line hidden
        
        
        #line 52 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.Canvas SplashCanvas;
        
        #line default
        #line hidden
        
        
        #line 54 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Shapes.Rectangle rectangle;
        
        #line default
        #line hidden
        
        
        #line 92 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.StackPanel stackPanelTitle;
        
        #line default
        #line hidden
        
        
        #line 102 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Shapes.Rectangle Icon2_Copy;
        
        #line default
        #line hidden
        
        
        #line 103 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock TitleText;
        
        #line default
        #line hidden
        
        
        #line 121 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock textBlock_Copy2;
        
        #line default
        #line hidden
        
        
        #line 132 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock textBlock_Copy1;
        
        #line default
        #line hidden
        
        
        #line 142 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock Legaltext;
        
        #line default
        #line hidden
        
        
        #line 151 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock textBlock_Copy;
        
        #line default
        #line hidden
        
        
        #line 169 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.Grid About;
        
        #line default
        #line hidden
        
        
        #line 172 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.Grid RightPanel;
        
        #line default
        #line hidden
        
        
        #line 176 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Shapes.Rectangle Icon;
        
        #line default
        #line hidden
        
        
        #line 179 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Shapes.Rectangle rectangle1;
        
        #line default
        #line hidden
        
        
        #line 191 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock Version_Text;
        
        #line default
        #line hidden
        
        
        #line 206 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.ScrollViewer ScrollingTextPanel;
        
        #line default
        #line hidden
        
        
        #line 208 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock AboutContent;
        
        #line default
        #line hidden
        
        
        #line 217 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.Button LicenseButton;
        
        #line default
        #line hidden
        
        
        #line 227 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.StackPanel CopyAndLegal;
        
        #line default
        #line hidden
        
        
        #line 236 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock Copyright;
        
        #line default
        #line hidden
        
        
        #line 240 "..\..\..\..\..\Views\PCDMISSplash.xaml"
        internal System.Windows.Controls.TextBlock Legal;
        
        #line default
        #line hidden
        
        private bool _contentLoaded;

        /// <summary>
        /// Ui Dispatcher
        /// </summary>
        public static System.Windows.Threading.Dispatcher UiDispatcher { get; set; }

        // This is set to true, once PCDMIS has closed
        public bool IsClosing { get; set; }

        public PCDMISSplash()
        {
            this.InitializeComponent();
            this.MouseDown += PCDMISSplash_MouseDown;
            UiDispatcher = System.Windows.Application.Current.Dispatcher;
            DataContext = new MainWindow.MainWindowViewModel();
            this.Loaded += (i_Sender, i_Args) =>
            {
                var dataContext = DataContext as MainWindow.MainWindowViewModel;

                if (dataContext == null)
                {
                    return;
                }

                this.WindowState = System.Windows.WindowState.Minimized;
                Services.Monitor.ActivateTargetMonitor(this, dataContext.Configuration.TargetMonitor);
                this.WindowState = System.Windows.WindowState.Normal;
            };
            
        }

        private void PCDMISSplash_MouseDown(object i_Sender, System.Windows.Input.MouseButtonEventArgs i_EventArgs)
        {
            try
            {
                if (i_EventArgs.ChangedButton == System.Windows.Input.MouseButton.Left)
                    this.DragMove();
            }
            catch (System.Exception)
            {
            }
        }

        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        public void InitializeComponent() {
            if (_contentLoaded) {
                return;
            }
            _contentLoaded = true;
            System.Uri resourceLocater = new System.Uri("/TalteBex;component/views/pcdmissplash.xaml", System.UriKind.Relative);
            
            #line 1 "..\..\..\..\..\Views\PCDMISSplash.xaml"
            System.Windows.Application.LoadComponent(this, resourceLocater);
            
            #line default
            #line hidden
        }

        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        internal System.Delegate _CreateDelegate(System.Type delegateType, string handler) {
            return System.Delegate.CreateDelegate(delegateType, this, handler);
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        void System.Windows.Markup.IComponentConnector.Connect(int connectionId, object target) {
            switch (connectionId)
            {
            case 1:
            this.viewbox = ((System.Windows.Controls.Viewbox)(target));
            return;
            case 2:
            this.VisualStateGroup = ((System.Windows.VisualStateGroup)(target));
            return;
            case 3:
            this.Splash = ((System.Windows.VisualState)(target));
            return;
            case 4:
            this.AboutState = ((System.Windows.VisualState)(target));
            return;
            case 5:
            this.SplashCanvas = ((System.Windows.Controls.Canvas)(target));
            return;
            case 6:
            this.rectangle = ((System.Windows.Shapes.Rectangle)(target));
            return;
            case 7:
            this.stackPanelTitle = ((System.Windows.Controls.StackPanel)(target));
            return;
            case 8:
            this.Icon2_Copy = ((System.Windows.Shapes.Rectangle)(target));
            return;
            case 9:
            this.TitleText = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 10:
            this.textBlock_Copy2 = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 11:
            this.textBlock_Copy1 = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 12:
            this.Legaltext = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 13:
            this.textBlock_Copy = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 14:
            this.About = ((System.Windows.Controls.Grid)(target));
            return;
            case 15:
            this.RightPanel = ((System.Windows.Controls.Grid)(target));
            return;
            case 16:
            this.Icon = ((System.Windows.Shapes.Rectangle)(target));
            return;
            case 17:
            this.rectangle1 = ((System.Windows.Shapes.Rectangle)(target));
            return;
            case 18:
            this.Version_Text = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 19:
            this.ScrollingTextPanel = ((System.Windows.Controls.ScrollViewer)(target));
            return;
            case 20:
            this.AboutContent = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 21:
            this.LicenseButton = ((System.Windows.Controls.Button)(target));
            return;
            case 22:
            this.CopyAndLegal = ((System.Windows.Controls.StackPanel)(target));
            return;
            case 23:
            this.Copyright = ((System.Windows.Controls.TextBlock)(target));
            return;
            case 24:
            this.Legal = ((System.Windows.Controls.TextBlock)(target));
            return;
            }
            this._contentLoaded = true;
        }
    }
}
