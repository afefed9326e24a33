namespace CytaVik.CustomCommands.Blade
{
    using System.Collections.Generic;
    using System.IO;
    using System.Xml.Serialization;

    /// <summary>The scan zones for blades whose chord length lies in [MinChordLength, MaxChordLength).</summary>
    public class LookupTableItem
    {
        public double MinChordLength { get; set; }
        public double MaxChordLength { get; set; }
        public double FastZoneRadius { get; set; }
        public double FastZoneScanSpeed { get; set; }
        public double FastZonePointDensity { get; set; }
        public double SlowZoneRadius { get; set; }
        public double SlowZoneScanSpeed { get; set; }
        public double SlowZonePointDensity { get; set; }
        public double SlowZonePercentage { get; set; }
    }

    /// <summary>Scan-zone defaults by chord length (BLADE\BladeScan.LookupTable.xml), in the table's unit (MM or INCH).</summary>
    [XmlRoot("LookupTable")]
    public class LookupTable
    {
        public string Unit { get; set; } = "MM";

        public List<LookupTableItem> Items { get; set; } = new List<LookupTableItem>();

        /// <summary>The first item whose band holds the chord length, or null.</summary>
        public LookupTableItem GetParamSet(double chordLength)
            => Items.Find(item => chordLength >= item.MinChordLength && chordLength < item.MaxChordLength);

        public void Serialize(string fileName)
        {
            using (var stream = File.Create(fileName))
            {
                new XmlSerializer(typeof(LookupTable)).Serialize(stream, this);
            }
        }

        public void Deserialize(string fileName)
        {
            using (var stream = File.OpenRead(fileName))
            {
                var read = (LookupTable)new XmlSerializer(typeof(LookupTable)).Deserialize(stream);
                Unit = read.Unit;
                Items = read.Items;
            }
        }
    }
}
