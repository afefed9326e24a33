/*
 * Describes the geometry that rules are evaluated against. A new instance is an undefined Line
 * with diameter 0 in millimetres, so the reference comparison rule returns an empty result for it.
 */
namespace ConfigServerInterface
{
    public class ShapeData
    {
        public ShapeData()
        {
            SensorType = EnumTypes.SensorTypeEnum.RSPP;
            FeatureType = EnumTypes.FeatureTypeEnum.Line;
            Diameter = 0.0;
            Defined = false;
            Inches = false;
        }

        /// <summary>
        /// Copies all five values; the copy is independent because every member is a value type or
        /// an enum.
        /// </summary>
        public ShapeData(ShapeData data)
        {
            SensorType = data.SensorType;
            FeatureType = data.FeatureType;
            Diameter = data.Diameter;
            Defined = data.Defined;
            Inches = data.Inches;
        }

        public EnumTypes.SensorTypeEnum SensorType { get; set; }

        public EnumTypes.FeatureTypeEnum FeatureType { get; set; }

        public double Diameter { get; set; }

        public bool Defined { get; set; }

        /// <summary>
        /// When true, rules treat Diameter as inches and multiply it by 25.4 before comparing.
        /// </summary>
        public bool Inches { get; set; }
    }
}
