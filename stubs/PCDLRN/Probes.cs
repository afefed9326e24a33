// Stand-in for the measuring host's probe and tool lists of a part program (PCDLRN.Probes, probe, Tips, Tip,
// Tools, Tool), kept in the part program file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

namespace PCDLRN
{
    [DefaultMember("Item")]
    public partial class Probes : IEnumerable
    {
        internal readonly List<probe> List = new List<probe>();
        readonly PartProgram part;

        internal Probes(PartProgram part)
        {
            this.part = part;
        }

        public PartProgram Parent
        {
            get { return part; }
        }

        public int Count
        {
            get { return List.Count; }
        }

        /// <summary>By 1-based number or by name.</summary>
        public probe Item(object NameOrNum)
        {
            // Names match ignoring case. Any other argument goes through Convert.ToInt32 as a
            // 1-based number, and an unknown name or an out-of-range number gives null.
            if (NameOrNum is string s)
                return List.Find(p => string.Equals(p.Name, s, StringComparison.OrdinalIgnoreCase));
            int i = Convert.ToInt32(NameOrNum);
            return i >= 1 && i <= List.Count ? List[i - 1] : null;
        }

        /// <summary>Adds a probe of the name, or gives the one of that name already there.</summary>
        public probe Add(string Name)
        {
            probe p = Item(Name);
            if (p != null) return p;
            p = new probe(part, Name);
            List.Add(p);
            part.Changed = true;
            return p;
        }

        public IEnumerator GetEnumerator()
        {
            // The loop runs over a copy, so adding or removing probes during a foreach does not
            // break it.
            return List.ToArray().GetEnumerator();
        }
    }

    public partial class probe
    {
        internal probe(PartProgram part, string name)
        {
            Parent = part;
            Name = name;
            Tips = new Tips(this);
        }

        public PartProgram Parent { get; private set; }
        public string Name { get; set; }
        public Tips Tips { get; private set; }
    }

    [DefaultMember("Item")]
    public partial class Tips : IEnumerable
    {
        internal readonly List<Tip> List = new List<Tip>();
        readonly probe owner;

        internal Tips(probe owner)
        {
            this.owner = owner;
        }

        public int Count
        {
            get { return List.Count; }
        }

        public Tip Item(object NameOrNum)
        {
            if (NameOrNum is string s)
                return List.Find(t => string.Equals(t.ID, s, StringComparison.OrdinalIgnoreCase));
            int i = Convert.ToInt32(NameOrNum);
            return i >= 1 && i <= List.Count ? List[i - 1] : null;
        }

        internal Tip Add(string id)
        {
            Tip t = new Tip(owner, id);
            List.Add(t);
            owner.Parent.Changed = true;
            return t;
        }

        public IEnumerator GetEnumerator()
        {
            return List.ToArray().GetEnumerator();
        }
    }

    public partial class Tip
    {
        internal Tip(probe owner, string id)
        {
            Parent = owner;
            ID = id;
        }

        public probe Parent { get; private set; }
        public string ID { get; set; }
    }

    [DefaultMember("Item")]
    public partial class Tools : IEnumerable
    {
        internal readonly List<Tool> List = new List<Tool>();
        readonly PartProgram part;

        internal Tools(PartProgram part)
        {
            this.part = part;
        }

        public int Count
        {
            get { return List.Count; }
        }

        public Tool Item(object NameOrNum)
        {
            if (NameOrNum is string s)
                return List.Find(t => string.Equals(t.ID, s, StringComparison.OrdinalIgnoreCase));
            int i = Convert.ToInt32(NameOrNum);
            return i >= 1 && i <= List.Count ? List[i - 1] : null;
        }

        public Tool Add(string Name)
        {
            Tool t = Item(Name);
            if (t != null) return t;
            t = new Tool { ID = Name };
            List.Add(t);
            part.Changed = true;
            return t;
        }

        public IEnumerator GetEnumerator()
        {
            return List.ToArray().GetEnumerator();
        }
    }

    public partial class Tool
    {
        public string ID { get; set; }
    }
}
