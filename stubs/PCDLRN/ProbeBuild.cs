// Stand-in for the measuring host's probe building and calibration (probe components and connections,
// tips by A/B angles, QualificationSettings, Qualify2, SaveChanges/CancelChanges of the probe list).
// The components a probe can be built from are the part program file's COMPONENT lines (the stand-in's
// probe component list); a component whose name starts with "TIP" ends the probe with a tip.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PCDLRN
{
    public partial class Probes
    {
        /// <summary>The probe components the host knows (COMPONENT lines of the file).</summary>
        internal readonly List<string> Components = new List<string>();
        List<probe> saved;

        /// <summary>Whether the host shows its probe dialog; the stand-in has none.</summary>
        public bool Visible { get; set; }

        /// <summary>Keeps the probe edits made since the last SaveChanges or CancelChanges.</summary>
        public bool SaveChanges()
        {
            saved = Snapshot();
            Parent.Changed = true;
            return true;
        }

        /// <summary>Drops the probe edits made since the last SaveChanges (or since loading).</summary>
        public bool CancelChanges()
        {
            if (saved == null) saved = Loaded;
            List.Clear();
            foreach (probe p in saved) List.Add(p.Copy());
            return true;
        }

        internal List<probe> Loaded = new List<probe>();

        internal List<probe> Snapshot()
        {
            List<probe> l = new List<probe>();
            foreach (probe p in List) l.Add(p.Copy());
            return l;
        }
    }

    public partial class probe
    {
        /// <summary>The components, connection by connection; the open end after the last is connection Count.</summary>
        internal readonly List<string> Chain = new List<string>();
        int activeConnection;

        internal probe Copy()
        {
            probe p = new probe(Parent, Name);
            p.Chain.AddRange(Chain);
            foreach (Tip t in Tips.List) p.Tips.List.Add(t.CopyTo(p));
            return p;
        }

        /// <summary>Connections of the probe: one per component, and the open end.</summary>
        public int ConnectionCount
        {
            get { return Chain.Count + 1; }
        }

        /// <summary>The component at connection Index, "" for the open end.</summary>
        public string ConnectionDescription(int Index)
        {
            return Index >= 0 && Index < Chain.Count ? Chain[Index] : "";
        }

        public int ActiveConnection
        {
            get { return activeConnection; }
            set { activeConnection = Math.Max(0, Math.Min(value, Chain.Count)); }
        }

        /// <summary>The components that can go at the active connection: those the host knows.</summary>
        public int ComponentCount
        {
            get { return Parent.Probes.Components.Count; }
        }

        public string ComponentDescription(int Index)
        {
            List<string> c = Parent.Probes.Components;
            return Index >= 0 && Index < c.Count ? c[Index] : "";
        }

        /// <summary>
        /// Puts component Index at the active connection, dropping what came after it. A tip component
        /// gives the probe its first tip, T1A0B0, when it has none.
        /// </summary>
        public int ActiveComponent
        {
            get { return Parent.Probes.Components.IndexOf(ConnectionDescription(activeConnection)); }
            set
            {
                string c = ComponentDescription(value);
                if (c.Length == 0) return;
                if (activeConnection < Chain.Count) Chain.RemoveRange(activeConnection, Chain.Count - activeConnection);
                Chain.Add(c);
                if (c.StartsWith("TIP", StringComparison.OrdinalIgnoreCase) && Tips.Count == 0) Tips.Add(0, 0);
                Parent.Changed = true;
            }
        }

        public QualificationSettings QualificationSettings { get; } = new QualificationSettings();

        public bool ClearAllTips()
        {
            Tips.List.Clear();
            Parent.Changed = true;
            return true;
        }

        public bool SelectAllTips()
        {
            foreach (Tip t in Tips.List) t.Selected = true;
            return true;
        }

        /// <summary>Calibrates the selected tips with the settings' tool: each gets the date and the tool.</summary>
        public bool Qualify2(QualificationSettings Settings)
        {
            if (Settings.Tool == null) return false;
            foreach (Tip t in Tips.List)
                if (t.Selected)
                {
                    t.Date = DateTime.Now.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture);
                    t.Tool = Settings.Tool.ID;
                }
            Parent.Changed = true;
            return true;
        }
    }

    public partial class Tips
    {
        /// <summary>Adds the tip of the wrist angles A and B (ID T1A..B..), or gives the one already there.</summary>
        public Tip Add(double A, double B)
        {
            string id = "T1A" + A.ToString(CultureInfo.InvariantCulture) + "B" + B.ToString(CultureInfo.InvariantCulture);
            Tip t = Item(id);
            if (t != null) return t;
            t = Add(id);
            t.a = A;
            t.b = B;
            return t;
        }
    }

    public partial class Tip
    {
        public double a { get; set; }
        public double b { get; set; }
        public double C { get; set; }
        public double diam { get; set; }
        public string DMISLabel { get; set; }
        /// <summary>When the tip was calibrated, "" if never.</summary>
        public string Date { get; set; } = "";
        /// <summary>The tool it was calibrated on, "" if never.</summary>
        public string Tool { get; set; } = "";
        public bool Selected { get; set; }

        internal Tip CopyTo(probe p)
        {
            return new Tip(p, ID) { a = a, b = b, C = C, diam = diam, DMISLabel = DMISLabel, Date = Date, Tool = Tool };
        }
    }

    public partial class QualificationSettings
    {
        public int NumHits { get; set; } = 5;
        public DCCMODE Mode { get; set; }
        public ENUM_TOOL_MOVED ToolMoved { get; set; }
        public Tool Tool { get; private set; }

        public bool SetTool(Tool Tool)
        {
            this.Tool = Tool;
            return true;
        }
    }
}
