using System.Collections.Generic;

namespace QIFExportLibrary.Classes
{
    /// <summary>How QifWriter writes the results: with the MBD document in it, without its product, or referring to it.</summary>
    public enum QifOutputModeEnum
    {
        MBD_Results = 0,
        MBD_NoProduct_Result = 1,
        Results_Only = 2,
    }

    /// <summary>
    /// The measured data of one run (JSON): the features and characteristics by the ids of the MBD document's
    /// feature and characteristic items, and the point sets of features.
    /// </summary>
    public class MeasuredDataSet
    {
        public string Organization { get; set; }
        public string ProductName { get; set; }
        public List<MeasuredFeature> Features { get; set; } = new List<MeasuredFeature>();
        public List<MeasuredCharacteristic> Characteristics { get; set; } = new List<MeasuredCharacteristic>();
        public List<MeasuredPointSet> PointSets { get; set; }
    }

    public class MeasuredFeature
    {
        /// <summary>The id of the MBD document's feature item.</summary>
        public string ID { get; set; }
        public string Name { get; set; }
        public MeasuredFeatureValue MeasuredValue { get; set; } = new MeasuredFeatureValue();
    }

    /// <summary>A feature's measured location (X, Y, Z), vector (I, J, K), second vector (I1, J1, K1) and sizes.</summary>
    public class MeasuredFeatureValue
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }
        public double I1 { get; set; }
        public double J1 { get; set; }
        public double K1 { get; set; }
        public double D { get; set; }
        public double? DiameterMax { get; set; }
        public double? DiameterMin { get; set; }
        public double? MajorDiameter { get; set; }
        public double? MinorDiameter { get; set; }
        public double? Length { get; set; }
        public double? Angle { get; set; }
        public double? Form { get; set; }
    }

    public class MeasuredCharacteristic
    {
        /// <summary>The id of the MBD document's characteristic item.</summary>
        public string ID { get; set; }
        public MeasuredCharacteristicValue MeasuredValue { get; set; } = new MeasuredCharacteristicValue();
    }

    public class MeasuredCharacteristicValue
    {
        public double Value { get; set; }
        public double? MaxValue { get; set; }
        public double? MinValue { get; set; }
        public double? Bonus { get; set; }
        /// <summary>PASS, FAIL, else undefined.</summary>
        public string Status { get; set; }
    }

    /// <summary>A feature's points: each nominal point x y z i j k, each measured point x y z i j k and a seventh value.</summary>
    public class MeasuredPointSet
    {
        public string FeatureID { get; set; }
        public List<double[]> NominalPoints { get; set; } = new List<double[]>();
        public List<double[]> MeasuredPoints { get; set; } = new List<double[]>();
    }
}
