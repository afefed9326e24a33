// Stand-in for the host automation members the strategy editor (ConfigServerBridge) uses: the
// part program told where the measurement-strategy repository is (InjectRepositoryInfo) and reading a strategy group
// from it (ReadMSEXml: <folder><group>.MSExml), feature highlighting in the graphics, the host's warning about
// commands that refer to features about to be deleted, the host's string array (indexed from 1), and the quick
// feature selection event (Host.QuickSelectFeature stands for the operator picking a feature in the host).
using System;
using System.Collections.Generic;
using System.IO;

namespace PCDLRN
{
    /// <summary>The host's string array: SetSize, then SetValue/GetValue from 1 to Size.</summary>
    public class StringArray
    {
        private string[] _values = new string[0];

        public int Size
        {
            get { return _values.Length; }
        }

        public void SetSize(int size)
        {
            Array.Resize(ref _values, size);
        }

        public void SetValue(int index, string value)
        {
            _values[index - 1] = value;
        }

        public string GetValue(int index)
        {
            return _values[index - 1];
        }
    }

    /// <summary>A feature the operator picked in the host: its name and the host's feature type number.</summary>
    public class QuickFeatureSelection
    {
        public QuickFeatureSelection(string name, int type)
        {
            Name = name;
            Type = type;
        }

        public string Name { get; private set; }
        public int Type { get; private set; }
    }

    public delegate void ApplicationObjectEvents_OnQuickFeatureSelectionEventHandler(QuickFeatureSelection qfSelection);

    public partial class ApplicationObjectEvents
    {
        public event ApplicationObjectEvents_OnQuickFeatureSelectionEventHandler OnQuickFeatureSelection;

        internal void RaiseQuickFeatureSelection(QuickFeatureSelection s) { OnQuickFeatureSelection?.Invoke(s); }
    }

    public static partial class Host
    {
        /// <summary>The operator picks a feature in the host: the application's OnQuickFeatureSelection event.</summary>
        public static void QuickSelectFeature(string name, int type)
        {
            EnsureStarted();
            Events.RaiseQuickFeatureSelection(new QuickFeatureSelection(name, type));
        }
    }

    public partial class PartProgram
    {
        private readonly Dictionary<string, bool> _highlighted = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Folder of the measurement-strategy repository given by InjectRepositoryInfo.</summary>
        public string RepositoryPath { get; private set; }
        public bool RepositoryIsXml { get; private set; }
        /// <summary>The strategy group last read by ReadMSEXml and the text of its file (null when there was none).</summary>
        public string StrategyGroup { get; private set; }
        public string StrategyGroupXml { get; private set; }
        /// <summary>The feature names of the last referred-commands warning.</summary>
        public List<string> ReferredCommandsWarning { get; private set; }

        public void InjectRepositoryInfo(string path, bool isXml)
        {
            RepositoryPath = path;
            RepositoryIsXml = isXml;
        }

        public void ReadMSEXml(string path, string groupName)
        {
            string file = path + groupName + ".MSExml";
            StrategyGroup = groupName;
            StrategyGroupXml = File.Exists(file) ? File.ReadAllText(file) : null;
        }

        public void HighlightFeature(string featureName, bool highlight, bool showLabel)
        {
            if (highlight)
                _highlighted[featureName] = showLabel;
            else
                _highlighted.Remove(featureName);
        }

        /// <summary>True when the feature is highlighted; label tells whether its label shows.</summary>
        public bool IsHighlighted(string featureName, out bool label)
        {
            return _highlighted.TryGetValue(featureName, out label);
        }

        public void EditReferredCommandsWarningMessage(StringArray featureNames, int x, int y)
        {
            var names = new List<string>();
            for (int i = 1; i <= featureNames.Size; i++)
                names.Add(featureNames.GetValue(i));
            ReferredCommandsWarning = names;
        }
    }
}
