/*
 * Holds display and filter options that are saved to and loaded from an XML file with
 * XmlSerializer. deserialize reads a separate instance and copies its four flags onto this one, so
 * existing references to this object see the loaded values.
 */
namespace BladeScanRT.Models
{
    using System.IO;
    using System.Windows;
    using System.Xml.Serialization;

    public class GlobalSettings
    {
        public bool ShowVector { get; set; }
        public bool ShowPathLine { get; set; }
        public bool ShowTolerance { get; set; }
        public bool FilterScanPointsInAir { get; set; }

        public GlobalSettings()
        {
            ShowVector = true;
            ShowPathLine = true;
            ShowTolerance = false;
            this.FilterScanPointsInAir = false;
        }

        public void serialize(string fileName)
        {
            // XmlSerializer relies on the public parameterless constructor and the public settable
            // properties this class provides.
            XmlSerializer formatter = new XmlSerializer(this.GetType());
            StreamWriter writer = new StreamWriter(fileName);
            formatter.Serialize(writer, this);
            writer.Flush();
            writer.Close();
        }

        public void deserialize(string fileName)
        {
            var serializer = new XmlSerializer(this.GetType());
            var reader = new StreamReader(fileName);
            // The file's root element must describe a GlobalSettings object, or Deserialize throws
            // before any flag is copied.
            var settings = (GlobalSettings)serializer.Deserialize(reader);
            this.ShowVector = settings.ShowVector;
            this.ShowPathLine = settings.ShowPathLine;
            this.ShowTolerance = settings.ShowTolerance;
            this.FilterScanPointsInAir = settings.FilterScanPointsInAir;
            reader.Close();
        }
    }
}
