/*
 * Dialog for editing a temperature-compensation command's ID, part material, CTE and reference
 * temperature. Each time it becomes visible it rereads material and coefficient pairs from
 * MaterialCoefficients.xml in the folder given by the SystemHiddenDataPath setting, fills the
 * combo box in sorted order and restores the command's stored values. Choosing a material copies
 * that material's coefficient text from the file into the CTE box. OK writes all four fields back
 * to the command, while Cancel and the close button only hide the form, so the same instance can
 * be shown again.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

namespace AdvancedTemperatureCompensation
{
    [DesignerCategory("Form")]
    public class AdvancedTemperatureCompensationForm : CytaVik.Toolkit.Command.Optional.ToolkitForm
    {
        private AdvancedTemperatureCompensation _advancedTemperatureCompensation;
        // Define lists for material and cte
        private readonly List<string> materialList = new List<string>();
        private readonly List<string> cteList = new List<string>();
        /// <summary>
        /// Position in the sorted combo box list, not in materialList.
        /// </summary>
        private int selectedSortedMaterialIndex = 0;

        private IContainer components = null;
        private Button bCancel;
        private Button bOK;
        private TextBox CommandID;
        private Label lblCmdID;
        private Label lblCTE;
        private CytaVik.Toolkit.Control.WAITextBox txtCTE;
        private Label lblPartMaterial;
        private ComboBox cmbPartMaterial;
        private Label lblPartRefTemp;
        private CytaVik.Toolkit.Control.WAITextBox txtPartRefTemp;
        private Label lblRefTempUnit;
        private Label label1;

        public AdvancedTemperatureCompensationForm(AdvancedTemperatureCompensation strategyAdvancedTemperatureCompensation)
        {
            InitializeComponent();
            _advancedTemperatureCompensation = strategyAdvancedTemperatureCompensation;
            VisibleChanged += Form_OnVisibleChanged;
         }

        private void Form_OnVisibleChanged(object sender, EventArgs e)
        {
            if (!Visible)
            {
                return;
            }

            HelpManager = _advancedTemperatureCompensation.CommandManager.PartProgramManager.HelpManager;
            int UnitSign = _advancedTemperatureCompensation.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;
            // The reference temperature box shows as many decimals as the part program's display
            // precision setting.
            txtPartRefTemp.decimalPlaces = UnitSign;

            CommandID.Text = _advancedTemperatureCompensation.ID;

            txtPartRefTemp.doubleValue = _advancedTemperatureCompensation.PartRefTempValue;
            // Initialize the material list
            
            txtCTE.doubleValue = _advancedTemperatureCompensation.CTEValue;
            readCTEfromXML();

            // Sort the material list
            List<string> sortedMaterialList = new List<string>(materialList);
            // Sorting a copy leaves materialList in file order, still aligned with cteList.
            sortedMaterialList.Sort();

            int size = sortedMaterialList.Count;
            cmbPartMaterial.Items.Clear(); // Clear existing items
            for(int i = 0; i < size; i++)
            {
                cmbPartMaterial.Items.Add(sortedMaterialList[i]);
            }
            if (_advancedTemperatureCompensation.PartMaterial == "")
            {
                selectedSortedMaterialIndex = 0; // Select UNDEFINED as the default entry
            }
            else {
                selectedSortedMaterialIndex = sortedMaterialList.IndexOf(_advancedTemperatureCompensation.PartMaterial);
            }
            // Setting SelectedIndex raises SelectedIndexChanged, which shows the value from the file
            // for that material in txtCTE, so the coefficient stored with a material is shown again
            // afterwards.
            cmbPartMaterial.SelectedIndex = selectedSortedMaterialIndex;
            // Only a command with a stored material gets its own CTE back; with an empty material,
            // the file's value for the first sorted entry stays in the box.
            if (_advancedTemperatureCompensation.PartMaterial != "")
            {
                txtCTE.doubleValue = _advancedTemperatureCompensation.CTEValue;
            }
            lblCTE.Text = "CTE µm·m⁻¹·°C⁻¹";
            lblRefTempUnit.Text =  "°C";
        }

        private void readCTEfromXML()
        {
            // XML file path

            materialList.Clear();
            cteList.Clear();

            // The setting and file name are concatenated directly, so the setting must end with a
            // path separator; if the setting is null, the result is just the bare file name.
            string xmlFilePath = _advancedTemperatureCompensation.CommandManager.PartProgramManager.CurrentSettings.Get("SystemHiddenDataPath")?.ToString() + ("MaterialCoefficients.xml");
            // Create XmlTextReader instance
            XmlTextReader reader = new XmlTextReader(xmlFilePath);
            // With no resolver, the reader does not fetch external entities or DTDs referenced by
            // the file.
            reader.XmlResolver = null;

            // Read XML elements
            while (reader.Read())
            {
                // Check if the element is an 'Coefficient' element
                if (reader.NodeType == XmlNodeType.Element && reader.Name == "Coefficient")
                {
                    // Retrieve the attributes
                    string material = reader.GetAttribute("Material");
                    // GetAttribute returns null for a missing attribute, so a Coefficient element
                    // without one still adds an entry to both lists and keeps them the same
                    // length.
                    string value = reader.GetAttribute("Value");

                    // Add the attributes to the lists
                    materialList.Add(material);
                    cteList.Add(value);
                }
            }

            // Close the reader
            reader.Close();
        }

        private void bOK_Click(object sender, EventArgs e)
        {
            // FormAccepted tells the host whether the edits were kept; the values are copied into
            // the command before Hide.
            FormAccepted = true;
            _advancedTemperatureCompensation.ID = CommandID.Text;
            _advancedTemperatureCompensation.CTEValue = txtCTE.doubleValue;
            // The combo's text, not its index, is stored, and that name is what the next showing
            // looks up in the sorted list.
            _advancedTemperatureCompensation.PartMaterial = cmbPartMaterial.Text;
            _advancedTemperatureCompensation.PartRefTempValue = txtPartRefTemp.doubleValue;
            Hide();
        }

        private void bCancel_Click(object sender, EventArgs e)
        {
            FormAccepted = false;
            Hide();
        }

        private void AdvancedTemperatureCompensation_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Cancelling the close keeps the form alive for reuse, and the close is then handled
            // exactly like Cancel.
            e.Cancel = true;
            bCancel_Click(sender, e);
        }

        private void cmbPartMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbPartMaterial.SelectedItem != null)
            {
                selectedSortedMaterialIndex = cmbPartMaterial.SelectedIndex;
                string selectedMaterial = cmbPartMaterial.SelectedItem.ToString();
                // Maps the sorted selection back to file order by name; with duplicate names,
                // IndexOf returns the first.
                int selectedMaterialIndex = materialList.IndexOf(selectedMaterial);
                string selectedMaterialCTE = cteList[selectedMaterialIndex];

                // The coefficient goes into the box as the raw text read from the XML file.
                txtCTE.Text = selectedMaterialCTE;
            }
            else
            {
                // Handle the case when no item is selected
                txtCTE.Text = "";
            }
        }

        private void AdvancedTemperatureCompensation_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            HelpManager?.WebHelp(91030);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls and their layout from the form's resources, with txtCTE showing 8
        /// decimals and txtPartRefTemp 4 until the visibility handler overrides the latter.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(AdvancedTemperatureCompensationForm));
            bCancel = new Button();
            bOK = new Button();
            CommandID = new TextBox();
            lblCmdID = new Label();
            lblCTE = new Label();
            txtCTE = new CytaVik.Toolkit.Control.WAITextBox();
            lblPartMaterial = new Label();
            cmbPartMaterial = new ComboBox();
            lblPartRefTemp = new Label();
            txtPartRefTemp = new CytaVik.Toolkit.Control.WAITextBox();
            lblRefTempUnit = new Label();
            label1 = new Label();
            SuspendLayout();
            // bCancel
            resources.ApplyResources(bCancel, "bCancel");
            bCancel.Name = "bCancel";
            bCancel.UseVisualStyleBackColor = true;
            bCancel.Click += bCancel_Click;
            // bOK
            resources.ApplyResources(bOK, "bOK");
            bOK.Name = "bOK";
            bOK.UseVisualStyleBackColor = true;
            bOK.Click += bOK_Click;
            // CommandID
            resources.ApplyResources(CommandID, "CommandID");
            CommandID.Name = "CommandID";
            // lblCmdID
            resources.ApplyResources(lblCmdID, "lblCmdID");
            lblCmdID.Name = "lblCmdID";
            // lblCTE
            resources.ApplyResources(lblCTE, "lblCTE");
            lblCTE.Name = "lblCTE";
            // txtCTE
            resources.ApplyResources(txtCTE, "txtCTE");
            txtCTE.decimalPlaces = 8;
            txtCTE.doubleValue = 11.5;
            txtCTE.InputType = CytaVik.Toolkit.Control.InputTypeEnum.Double;
            txtCTE.integerValue = 0;
            ((Control)txtCTE).Name = "txtCTE";
            txtCTE.ReformatString = true;
            txtCTE.SequenceMaxValue = -1;
            txtCTE.SequenceMinValue = -1;
            // lblPartMaterial
            resources.ApplyResources(lblPartMaterial, "lblPartMaterial");
            lblPartMaterial.Name = "lblPartMaterial";
            // cmbPartMaterial
            resources.ApplyResources(cmbPartMaterial, "cmbPartMaterial");
            cmbPartMaterial.FormattingEnabled = true;
            cmbPartMaterial.Name = "cmbPartMaterial";
            cmbPartMaterial.SelectedIndexChanged += cmbPartMaterial_SelectedIndexChanged;
            // lblPartRefTemp
            resources.ApplyResources(lblPartRefTemp, "lblPartRefTemp");
            lblPartRefTemp.Name = "lblPartRefTemp";
            // txtPartRefTemp
            resources.ApplyResources(txtPartRefTemp, "txtPartRefTemp");
            txtPartRefTemp.decimalPlaces = 4;
            txtPartRefTemp.doubleValue = 20.0;
            txtPartRefTemp.InputType = CytaVik.Toolkit.Control.InputTypeEnum.Temperature;
            txtPartRefTemp.integerValue = 0;
            ((Control)txtPartRefTemp).Name = "txtPartRefTemp";
            txtPartRefTemp.ReformatString = true;
            txtPartRefTemp.SequenceMaxValue = -1;
            txtPartRefTemp.SequenceMinValue = -1;
            // lblRefTempUnit
            resources.ApplyResources(lblRefTempUnit, "lblRefTempUnit");
            lblRefTempUnit.Name = "lblRefTempUnit";
            // label1
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            // AdvancedTemperatureCompensationForm
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Dpi;
            Controls.Add(lblRefTempUnit);
            Controls.Add(txtPartRefTemp);
            Controls.Add(lblPartRefTemp);
            Controls.Add(cmbPartMaterial);
            Controls.Add(lblPartMaterial);
            Controls.Add(txtCTE);
            Controls.Add(lblCTE);
            Controls.Add(label1);
            Controls.Add(lblCmdID);
            Controls.Add(CommandID);
            Controls.Add(bOK);
            Controls.Add(bCancel);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "AdvancedTemperatureCompensationForm";
            ShowInTaskbar = false;
            FormClosing += AdvancedTemperatureCompensation_FormClosing;
            HelpRequested += AdvancedTemperatureCompensation_HelpRequested;
            ResumeLayout(false);
            PerformLayout();
        }

    }

}
