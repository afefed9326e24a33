/*
 * Graphics and display settings event holding colours, callout text style, grid and triad toggles,
 * and the theme. The four Show...Objects flags are marked JsonIgnore and are not copied by the
 * copying constructor, so they are left out of JSON and start false in both constructors.
 */
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class GraphicsSettingsChangedEvent : SettingsChangedEvent, IGraphicsSettings
    {
        public GraphicLayer Filter { get; set; } = GraphicLayer.All;
        public Color BackgroundColor { get; set; } = Color.FromRgb(30, 36, 38); // dark gray
        public Color SelectionColor { get; set; } = Color.Blue;
        public Color CollidingColor { get; set; } = Color.Red;
        public Color AlignmentHighlightColor { get; set; } = Color.White;
        public Color PrimitiveColor { get; set; } = Color.Yellow;
        public Color CalloutColor { get; set; } = Color.White;
        public Color CalloutFontColor { get; set; } = Color.Black;

        public int CalloutFontSize { get; set; } = 30;

        public bool ShowAxisTriadControl { get; set; } = true;

        public bool ShowGrid { get; set; } = true;

        /// <summary>
        /// DefaultValue together with Populate makes Json.NET write 10.0 into this property when
        /// the JSON has no value for it, matching the initializer.
        /// </summary>
        [DefaultValue(10.0)]
        [JsonProperty(DefaultValueHandling = DefaultValueHandling.Populate)]
        public double LineSelectionCloseness { get; set; } = 10.0;

        public GraphicsSettingsChangedEvent()
        {
        }

        /// <summary>
        /// Copies fifteen values; the four JsonIgnore flags are left at false.
        /// </summary>
        public GraphicsSettingsChangedEvent(IGraphicsSettings settings)
        {
            Filter = settings.Filter;
            BackgroundColor = settings.BackgroundColor;
            SelectionColor = settings.SelectionColor;
            CollidingColor = settings.CollidingColor;
            AlignmentHighlightColor = settings.AlignmentHighlightColor;
            PrimitiveColor = settings.PrimitiveColor;
            CalloutColor = settings.CalloutColor;
            CalloutFontColor = settings.CalloutFontColor;
            CalloutFontSize = settings.CalloutFontSize;
            VisualEffectsEnabled = settings.VisualEffectsEnabled;
            ShowAxisTriadControl = settings.ShowAxisTriadControl;
            ShowGrid = settings.ShowGrid;
            LineSelectionCloseness = settings.LineSelectionCloseness;
            ShowDebuggingControl = settings.ShowDebuggingControl;
            AppTheme = settings.AppTheme;
        }

        [JsonIgnore]
        public bool ShowMetrologyObjects { get; set; }

        [JsonIgnore]
        public bool ShowCellObjects { get; set; }

        [JsonIgnore]
        public bool ShowMachineObjects { get; set; }

        [JsonIgnore]
        public bool ShowProgrammingObjects { get; set; }

        /// <summary>
        /// These three have no initializer, so a parameterless instance starts with false, false
        /// and the default AppTheme value.
        /// </summary>
        public bool VisualEffectsEnabled { get; set; }
        public bool ShowDebuggingControl { get; set; }
        public AppTheme AppTheme { get; set; }
    }
}
