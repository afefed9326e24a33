using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Linq;

using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using PcDmisViewModels.ShoppingCart;
using PcDmisViews.Services;

using WFFolderBrowserDialog = System.Windows.Forms.FolderBrowserDialog;
using WFMessageBox = System.Windows.Forms.MessageBox;
using System.Printing;
using System.Windows.Automation;
using System.Windows.Xps.Packaging;
using System.Runtime.InteropServices;
using System.Xml.Linq;
using PcDmisShared.Properties;

using MessageBox = System.Windows.MessageBox;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for SimilarProbeComponentsView.xaml
    /// </summary>
    public partial class SimilarProbeComponentsView : Window
    {
        /// <summary>
        /// One dictionary per component, keyed by XML element name, plus "IsSelected" stored as
        /// "True" or "False". It is empty when the probe was not found or the XML failed to load.
        /// </summary>
        List<Dictionary<string, string>> similarComponents;
        
        // This variable is used while filling the Grid columns
        Dictionary<string, AttributeData> attributes;

        public SimilarProbeComponentsView()
        {
            this.InitializeComponent();
        }

        // Note: this function needs xml file with database 
        // to be precisely parsed and be present on the PC
        public SimilarProbeComponentsView(SimilarProbeComponentsViewModel viewModel)
        {
            this.DataContext = viewModel;            
            this.InitializeComponent();
            getSimiarComponents();
        }

        // Fill the Component Grid In accordance with xml file
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // First() throws on an empty list, so this relies on the window only being shown when
            // components exist.
            if (this.Visibility == Visibility.Visible)
            {
                // Create dummy to ignore attributes displayed in the grid columns if any dummy attribute name is absent in xml file
                var dummy = similarComponents.First(); 

                // Create CheckBox column with data Binding according to IsSelected value
                int i = 0; // Column index

                DataTemplate dataTemplate = new DataTemplate();
                var checkboxFactory = new FrameworkElementFactory(typeof(CheckBox));

                // The indexer path binds to the dictionary entry. The converter maps
                // "True"/"False" to the checkbox and writes the string back on every click.
                Binding b = new Binding(String.Format("[{0}]", "IsSelected"));
                b.Converter = new StringToBooleanConverter();
                b.UpdateSourceTrigger = System.Windows.Data.UpdateSourceTrigger.PropertyChanged;

                checkboxFactory.SetBinding(ToggleButton.IsCheckedProperty, b);
                checkboxFactory.SetValue(CheckBox.HorizontalAlignmentProperty, HorizontalAlignment.Center);
                checkboxFactory.SetValue(CheckBox.VerticalAlignmentProperty, VerticalAlignment.Center);

                dataTemplate.VisualTree = checkboxFactory;

                DataGridTemplateColumn col = new DataGridTemplateColumn();
                col.Header = "";
                col.CellTemplate = dataTemplate;

                ComponentsDataGrid.Columns.Add(col);

                // Create Other columns with data Binding according to string value
                const string Hx_Part_Number = "HxPartNumber";
                foreach (var kv in dummy)
                {
                    // Selection, type and part number are left out as columns. ComponentType is
                    // shown in the text box instead.
                    if (kv.Key == "IsSelected" || kv.Key == "ComponentType" || kv.Key == Hx_Part_Number || !attributes.Keys.Contains(kv.Key)) { continue; }
                    
                    const string Hx_Part_Name = "HxPartName";
                    
                    // Falls back to the raw element name when DisplayName is missing.
                    var columnHeader = String.IsNullOrEmpty(attributes[kv.Key].displayName) ? kv.Key : attributes[kv.Key].displayName;
                   
                    var col1 = new DataGridTextColumn()
                    {
                        Header = columnHeader,
                        Binding = new Binding(String.Format("[{0}]", kv.Key)),
                    };

                    // Part names are left-aligned, and all other values are centred.
                    var textBlockVerticalCenter = new Setter(FrameworkElement.HorizontalAlignmentProperty,
                        kv.Key == Hx_Part_Name
                            ? HorizontalAlignment.Left
                            : HorizontalAlignment.Center);

                    var textBlockStyle = new Style(typeof(TextBlock));
                    textBlockStyle.Setters.Add(textBlockVerticalCenter);

                    col1.ElementStyle = textBlockStyle;
                    
                    // Create Header for that Column and assign Tooltip to it
                    var colHeader = new DataGridColumnHeader();

                    colHeader.Content = columnHeader;

                    // Place Header Text to Center 
                    if (kv.Key != Hx_Part_Name)
                        colHeader.HorizontalContentAlignment = HorizontalAlignment.Center;

                    var toolTip = new ToolTip();
                    toolTip.Content = attributes[kv.Key].description;
                    colHeader.SetValue(ToolTipProperty, toolTip);

                    col1.Header = colHeader;
                    col1.IsReadOnly = true;
                    ComponentsDataGrid.Columns.Add(col1);
                    i += 1;
                }

                // Fill the Table 
                ComponentsDataGrid.ItemsSource = similarComponents; 
                
                // Fill the Text Box Component Type
                ComponentTypeTxtBox.Text = similarComponents[0]["ComponentType"];           
            }
        }

        
        /// <summary>
        /// Reads AttributeDefinitions, then scans the Component sections until one contains the
        /// current part number. That section's entries become the list, and the matching entry is
        /// preselected.
        /// </summary>
        private void getSimiarComponents()
        {
#if NATIVE_HOST // left out: the part number, the components file and the selection are the host's (native presentation logic)
            var viewModel = (SimilarProbeComponentsViewModel)this.DataContext;
            
            var hxPartNumber = viewModel.getHxPartNumber();            
            bool isTouchProbe = false;

            similarComponents = new List<Dictionary<string, string>>();
            attributes = new Dictionary<string, AttributeData>();

            const string Hx_Part_Number = "HxPartNumber";
            const string Is_Selected = "IsSelected";
            
            var xmlFileName = viewModel.getXmlFileName();
            XDocument document;

            try
            {
                document = XDocument.Load(xmlFileName);
            }
            catch (Exception)
            {
                // An unreadable or missing file leaves both collections empty instead of throwing.
                return;
            }

            foreach (var section in document.Root.Elements())
            {
                if (section.Name == "AttributeDefinitions")
                {
                    foreach (var attribs in section.Elements())
                    {
                        AttributeData ad = default(AttributeData);

                        var nameAttrib = attribs.Attribute("Name");

                        var displayNameAttrib = attribs.Attribute("DisplayName");
                        if (displayNameAttrib != null)
                            ad.displayName = displayNameAttrib.Value;

                        var descriptionNameAttrib = attribs.Attribute("Description");
                        // A definition without Description throws here, and so does one without
                        // Name at the Add below. A duplicate Name also throws.
                        ad.description = descriptionNameAttrib.Value;

                        attributes.Add(nameAttrib.Value, ad);                       
                    }
                    continue;
                }

                if (section.Name == "Component")
                {
                    // Each section replaces the previous one, so only the section that holds the
                    // probe survives the break.
                    similarComponents.Clear();

                    foreach (var component in section.Elements())
                    {
                        var attribValPairs = new Dictionary<string, string>();
                        foreach (var attribute in component.Elements())
                        {
                            var name = attribute.Name;
                            var val = attribute.Value;
                            // A duplicate child element name within one component throws. A
                            // component without HxPartNumber throws at the lookup below.
                            attribValPairs.Add(name.ToString(), val.ToString());
                        }

                        var comp_isSelected = false;
                        if (attribValPairs[Hx_Part_Number] == hxPartNumber) { isTouchProbe = true; comp_isSelected = true; }
                        
                        attribValPairs.Add(Is_Selected, comp_isSelected ? "True" : "False");

                        similarComponents.Add(attribValPairs);
                    }
                    if (isTouchProbe) { break; }
                }
            }

            // Without a match, the last section read would otherwise remain, so the list is
            // cleared.
            if (!isTouchProbe) { similarComponents.Clear(); }
#endif
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            const string _hxPartNumber = "HxPartNumber";
           
            // Each entry is [part number, part name] for every checked row, in grid order.
            var selectedProbes = new List<List<string>>();

            for(int i = 0; i < similarComponents.Count; i++)
            {
                // The converter has already written "True" or "False" back into the dictionary.
                if (Convert.ToBoolean(similarComponents[i]["IsSelected"]))
                {
                    var probeParams = new List<string>();
                    probeParams.Add(similarComponents[i][_hxPartNumber]);
                    probeParams.Add(similarComponents[i]["HxPartName"]);
                    selectedProbes.Add(probeParams);
                }
            }

#if NATIVE_HOST // left out: the part number, the components file and the selection are the host's (native presentation logic)
            var viewModel = (SimilarProbeComponentsViewModel)this.DataContext;
            viewModel.saveComponentsSelectionToNativeLayer(selectedProbes);
            viewModel.onOk();
#endif
        }

        public bool hasNoSimilarComponents()
        {
            return similarComponents.Count == 0;
        }

        private void QuestionButton_Click(object sender, RoutedEventArgs e)
        {
            // Opened as a modal child of this window, so it stays above it and blocks it until
            // closed.
            var mySecondWindow = new SimilarProbeComponentsInfoView();
            mySecondWindow.Owner = this;
            mySecondWindow.ShowDialog();
        }
    }

    // Converter from c# string to c# bool
    // Used to pass to Datagrid cell checkBox param IsChecked
    // Note: due to WPF constraints. If use Datagrid.ItemSource. It doesn't work
    // Also it doesn't work with ISelected Class param. Hence, we have to use string type and the converter
    class StringToBooleanConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            var state = (string)value;
            if(String.IsNullOrEmpty(state)){ return false; }
            return (state == "True"); 
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if ((bool)value)
                return "True";
            return "False";
        }
    }
}
