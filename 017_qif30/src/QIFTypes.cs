// QIF 3.0 types (namespace qif30) that the generated files and QifWriter name,
// written from that use: the document, its features, characteristics and results, measured values, references, and
// the plan, rule and method types the generated files include. Element and attribute names follow the type names;
// sections a writer does not touch (product, definitions) are kept as read (XmlAnyElement).
namespace qif30
{
    using System;
    using System.Xml;
    using System.Xml.Serialization;

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract partial class ActionGroupBaseType
    {
    }

    /// <summary>
    /// Enum values are written and read by member name, so with UNDEFINED as the only member every
    /// value written out is UNDEFINED. A document that carries any other value for this type fails
    /// to deserialize with an InvalidOperationException, and the rest of the document is not read
    /// either.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum ActionToTakeEnumType
    {
        /// <summary>
        /// As the first and only member, UNDEFINED has the number 0. Any field of this type holds
        /// that value until it is set.
        /// </summary>
        UNDEFINED,
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngleBetweenCharacteristicItemType : AngularCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngleCharacteristicItemType : AngularCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngleCharacteristicMeasurementType : AngularCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngleFromCharacteristicItemType : AngularCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngularCoordinateCharacteristicItemType : CoordinateCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngularityCharacteristicItemType : GeometricCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AngularityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// No member of this class has an Order, so the elements follow declaration order after the
        /// inherited ones: Status, CharacteristicItemId and FeatureMeasurementIds, then Value,
        /// MaxValue, MinValue and Bonus. Moving a property here moves its element in the output.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        /// <summary>
        /// A null reference writes no MaxValue element at all. An absent limit is therefore told
        /// apart from a present one by whether the element exists, not by a sentinel number.
        /// </summary>
        public MeasuredLinearValueType MaxValue { get; set; }
        /// <summary>
        /// Same rule as MaxValue: leave it null to omit MinValue. A non-null object always writes
        /// its decimal, even when that decimal is 0, so a zero limit and a missing limit come out
        /// differently.
        /// </summary>
        public MeasuredLinearValueType MinValue { get; set; }
        /// <summary>
        /// Among the measurement classes here that declare their own Value, only this one,
        /// Parallelism, Perpendicularity and Position carry Bonus. Code that copies a bonus into a
        /// measurement must therefore know it holds one of those four classes, because the others
        /// have no property to receive it.
        /// </summary>
        public MeasuredLinearValueType Bonus { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ApplicationType
    {
        /// <summary>
        /// Each of these strings becomes a child element of Application, in declaration order. Null
        /// leaves that element out, while an empty string writes an empty element.
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// A plain string; nothing in this type ties it to MeasuredDataSet.Organization, so
        /// whatever builds the header decides what goes here.
        /// </summary>
        public string Organization { get; set; }
        /// <summary>
        /// AddonName and AddonOrganization follow Organization in the output. The class sets no
        /// Order, so reordering these properties reorders the written elements.
        /// </summary>
        public string AddonName { get; set; }
        /// <summary>
        /// Last child of Application, written only when non-null.
        /// </summary>
        public string AddonOrganization { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ArrayReferenceType
    {
        /// <summary>
        /// n is written as an attribute with its uint value every time, even 0, because a
        /// value-type attribute without a matching Specified property is never omitted. Nothing
        /// here computes it from Id. For example, a reference with three Id entries and n never set
        /// is written with n="0".
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// XmlElement on the array writes one Id element per entry directly under the parent, with
        /// no wrapper element and in array order. A null array writes none, and reading collects
        /// every Id child back into a new array.
        /// </summary>
        [XmlElement("Id")] public QIFReferenceType[] Id { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AttributesType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class AutocollimatorMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CalibratedComparatorMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CharacteristicAspectsListsType
    {
        /// <summary>
        /// Order 0 and 1 fix the output: CharacteristicItems first, then whatever Any holds. On
        /// read, any child element other than CharacteristicItems lands in Any as raw XML, so those
        /// sections survive a read and write without being modelled here.
        /// </summary>
        [XmlElement(Order = 0)] public CharacteristicItemsType CharacteristicItems { get; set; }
        /// <summary>
        /// Kept elements are written back in the order they were read, but all of them come after
        /// CharacteristicItems, even one that originally preceded it.
        /// </summary>
        [XmlAnyElement(Order = 1)] public XmlElement[] Any { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract partial class CharacteristicItemBaseType
    {
        /// <summary>
        /// The item's id is a uint attribute, so reading fails for negative or non-numeric text and
        /// aborts the whole document. MeasuredCharacteristic.ID is a string, so matching measured
        /// data to this item needs either a string comparison against the id's text or a parse of
        /// ID to uint. With a parse, an ID of "12" matches an id of 12, and so does "012", which a
        /// string comparison would reject.
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        /// <summary>
        /// Declared before Any, so on write FeatureItemIds comes first and the kept elements follow
        /// it. Null omits it.
        /// </summary>
        public ArrayReferenceType FeatureItemIds { get; set; }
        /// <summary>
        /// The concrete item subclasses add no members. Every child of a characteristic item other
        /// than FeatureItemIds is therefore captured here on read and written back unchanged after
        /// FeatureItemIds. An element that originally came before FeatureItemIds moves behind it,
        /// while the relative order of the kept elements stays as read.
        /// </summary>
        [XmlAnyElement] public XmlElement[] Any { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CharacteristicItemsType
    {
        /// <summary>
        /// Like every n attribute in these types, it is written as set and is not derived from the
        /// CharacteristicItem array. Code that adds or removes items must update it itself.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each XmlElement pairs an element name with a concrete type. On read, the name picks the
        /// class to create; on write, the object's runtime type picks the name. Entries keep their
        /// document order whatever their types. An element name not in this list is skipped on read
        /// and so disappears on write. Serializing an object whose type is not in the list throws
        /// InvalidOperationException.
        /// </summary>
        [XmlElement("AngleBetweenCharacteristicItem", typeof(AngleBetweenCharacteristicItemType))]
        [XmlElement("AngleCharacteristicItem", typeof(AngleCharacteristicItemType))]
        [XmlElement("AngleFromCharacteristicItem", typeof(AngleFromCharacteristicItemType))]
        [XmlElement("AngularCoordinateCharacteristicItem", typeof(AngularCoordinateCharacteristicItemType))]
        [XmlElement("AngularityCharacteristicItem", typeof(AngularityCharacteristicItemType))]
        [XmlElement("ChordCharacteristicItem", typeof(ChordCharacteristicItemType))]
        [XmlElement("CircularRunoutCharacteristicItem", typeof(CircularRunoutCharacteristicItemType))]
        [XmlElement("CircularityCharacteristicItem", typeof(CircularityCharacteristicItemType))]
        [XmlElement("CoaxialityCharacteristicItem", typeof(CoaxialityCharacteristicItemType))]
        [XmlElement("ConcentricityCharacteristicItem", typeof(ConcentricityCharacteristicItemType))]
        [XmlElement("ConicalTaperCharacteristicItem", typeof(ConicalTaperCharacteristicItemType))]
        [XmlElement("ConicityCharacteristicItem", typeof(ConicityCharacteristicItemType))]
        [XmlElement("CurveLengthCharacteristicItem", typeof(CurveLengthCharacteristicItemType))]
        [XmlElement("CylindricityCharacteristicItem", typeof(CylindricityCharacteristicItemType))]
        [XmlElement("DepthCharacteristicItem", typeof(DepthCharacteristicItemType))]
        [XmlElement("DiameterCharacteristicItem", typeof(DiameterCharacteristicItemType))]
        [XmlElement("DistanceBetweenCharacteristicItem", typeof(DistanceBetweenCharacteristicItemType))]
        [XmlElement("DistanceFromCharacteristicItem", typeof(DistanceFromCharacteristicItemType))]
        [XmlElement("EllipticityCharacteristicItem", typeof(EllipticityCharacteristicItemType))]
        [XmlElement("FlatTaperCharacteristicItem", typeof(FlatTaperCharacteristicItemType))]
        [XmlElement("FlatnessCharacteristicItem", typeof(FlatnessCharacteristicItemType))]
        [XmlElement("HeightCharacteristicItem", typeof(HeightCharacteristicItemType))]
        [XmlElement("LengthCharacteristicItem", typeof(LengthCharacteristicItemType))]
        [XmlElement("LineProfileCharacteristicItem", typeof(LineProfileCharacteristicItemType))]
        [XmlElement("LinearCoordinateCharacteristicItem", typeof(LinearCoordinateCharacteristicItemType))]
        [XmlElement("OtherFormCharacteristicItem", typeof(OtherFormCharacteristicItemType))]
        [XmlElement("ParallelismCharacteristicItem", typeof(ParallelismCharacteristicItemType))]
        [XmlElement("PerpendicularityCharacteristicItem", typeof(PerpendicularityCharacteristicItemType))]
        [XmlElement("PointProfileCharacteristicItem", typeof(PointProfileCharacteristicItemType))]
        [XmlElement("PositionCharacteristicItem", typeof(PositionCharacteristicItemType))]
        [XmlElement("RadiusCharacteristicItem", typeof(RadiusCharacteristicItemType))]
        [XmlElement("SphericalDiameterCharacteristicItem", typeof(SphericalDiameterCharacteristicItemType))]
        [XmlElement("SphericalRadiusCharacteristicItem", typeof(SphericalRadiusCharacteristicItemType))]
        [XmlElement("SphericityCharacteristicItem", typeof(SphericityCharacteristicItemType))]
        [XmlElement("SquareCharacteristicItem", typeof(SquareCharacteristicItemType))]
        [XmlElement("StraightnessCharacteristicItem", typeof(StraightnessCharacteristicItemType))]
        [XmlElement("SurfaceProfileCharacteristicItem", typeof(SurfaceProfileCharacteristicItemType))]
        [XmlElement("SurfaceProfileNonUniformCharacteristicItem", typeof(SurfaceProfileNonUniformCharacteristicItemType))]
        [XmlElement("SymmetryCharacteristicItem", typeof(SymmetryCharacteristicItemType))]
        [XmlElement("ThicknessCharacteristicItem", typeof(ThicknessCharacteristicItemType))]
        [XmlElement("ToroidicityCharacteristicItem", typeof(ToroidicityCharacteristicItemType))]
        [XmlElement("TotalRunoutCharacteristicItem", typeof(TotalRunoutCharacteristicItemType))]
        [XmlElement("WidthCharacteristicItem", typeof(WidthCharacteristicItemType))]
        public CharacteristicItemBaseType[] CharacteristicItem { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract partial class CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Every measurement subclass inherits this uint id attribute. It is always written, so a
        /// measurement built without setting it comes out with id="0".
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        /// <summary>
        /// Inherited members come first in the written element order of every subclass: Status,
        /// then CharacteristicItemId, then FeatureMeasurementIds, then the subclass's own values. A
        /// null Status writes no status element.
        /// </summary>
        public CharacteristicStatusType Status { get; set; }
        /// <summary>
        /// Written as an element whose text is the QIFReferenceType's uint Value. Its xId attribute
        /// appears only when xIdSpecified is true. Null omits the element.
        /// </summary>
        public QIFReferenceType CharacteristicItemId { get; set; }
        /// <summary>
        /// Null writes no FeatureMeasurementIds. When it is set, its Id entries and its n are
        /// written exactly as given, with no check that they agree.
        /// </summary>
        public ArrayReferenceType FeatureMeasurementIds { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CharacteristicMeasurementsType
    {
        /// <summary>
        /// Written as given, independent of the length of the CharacteristicMeasurement array.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Same name-to-type mapping as the characteristic item list. The runtime class of each
        /// measurement decides its element name, so choosing the class is what chooses the XML
        /// element. An object of a class not in this list cannot be serialized, and an unlisted
        /// element read from a file is dropped.
        /// </summary>
        [XmlElement("AngleBetweenCharacteristicMeasurement", typeof(AngleBetweenCharacteristicMeasurementType))]
        [XmlElement("AngleCharacteristicMeasurement", typeof(AngleCharacteristicMeasurementType))]
        [XmlElement("AngleFromCharacteristicMeasurement", typeof(AngleFromCharacteristicMeasurementType))]
        [XmlElement("AngularCoordinateCharacteristicMeasurement", typeof(AngularCoordinateCharacteristicMeasurementType))]
        [XmlElement("AngularityCharacteristicMeasurement", typeof(AngularityCharacteristicMeasurementType))]
        [XmlElement("ChordCharacteristicMeasurement", typeof(ChordCharacteristicMeasurementType))]
        [XmlElement("CircularRunoutCharacteristicMeasurement", typeof(CircularRunoutCharacteristicMeasurementType))]
        [XmlElement("CircularityCharacteristicMeasurement", typeof(CircularityCharacteristicMeasurementType))]
        [XmlElement("CoaxialityCharacteristicMeasurement", typeof(CoaxialityCharacteristicMeasurementType))]
        [XmlElement("ConcentricityCharacteristicMeasurement", typeof(ConcentricityCharacteristicMeasurementType))]
        [XmlElement("ConicalTaperCharacteristicMeasurement", typeof(ConicalTaperCharacteristicMeasurementType))]
        [XmlElement("ConicityCharacteristicMeasurement", typeof(ConicityCharacteristicMeasurementType))]
        [XmlElement("CurveLengthCharacteristicMeasurement", typeof(CurveLengthCharacteristicMeasurementType))]
        [XmlElement("CylindricityCharacteristicMeasurement", typeof(CylindricityCharacteristicMeasurementType))]
        [XmlElement("DepthCharacteristicMeasurement", typeof(DepthCharacteristicMeasurementType))]
        [XmlElement("DiameterCharacteristicMeasurement", typeof(DiameterCharacteristicMeasurementType))]
        [XmlElement("DistanceBetweenCharacteristicMeasurement", typeof(DistanceBetweenCharacteristicMeasurementType))]
        [XmlElement("DistanceFromCharacteristicMeasurement", typeof(DistanceFromCharacteristicMeasurementType))]
        [XmlElement("EllipticityCharacteristicMeasurement", typeof(EllipticityCharacteristicMeasurementType))]
        [XmlElement("FlatTaperCharacteristicMeasurement", typeof(FlatTaperCharacteristicMeasurementType))]
        [XmlElement("FlatnessCharacteristicMeasurement", typeof(FlatnessCharacteristicMeasurementType))]
        [XmlElement("HeightCharacteristicMeasurement", typeof(HeightCharacteristicMeasurementType))]
        [XmlElement("LengthCharacteristicMeasurement", typeof(LengthCharacteristicMeasurementType))]
        [XmlElement("LineProfileCharacteristicMeasurement", typeof(LineProfileCharacteristicMeasurementType))]
        [XmlElement("LinearCoordinateCharacteristicMeasurement", typeof(LinearCoordinateCharacteristicMeasurementType))]
        [XmlElement("OtherFormCharacteristicMeasurement", typeof(OtherFormCharacteristicMeasurementType))]
        [XmlElement("ParallelismCharacteristicMeasurement", typeof(ParallelismCharacteristicMeasurementType))]
        [XmlElement("PerpendicularityCharacteristicMeasurement", typeof(PerpendicularityCharacteristicMeasurementType))]
        [XmlElement("PointProfileCharacteristicMeasurement", typeof(PointProfileCharacteristicMeasurementType))]
        [XmlElement("PositionCharacteristicMeasurement", typeof(PositionCharacteristicMeasurementType))]
        [XmlElement("RadiusCharacteristicMeasurement", typeof(RadiusCharacteristicMeasurementType))]
        [XmlElement("SphericalDiameterCharacteristicMeasurement", typeof(SphericalDiameterCharacteristicMeasurementType))]
        [XmlElement("SphericalRadiusCharacteristicMeasurement", typeof(SphericalRadiusCharacteristicMeasurementType))]
        [XmlElement("SphericityCharacteristicMeasurement", typeof(SphericityCharacteristicMeasurementType))]
        [XmlElement("SquareCharacteristicMeasurement", typeof(SquareCharacteristicMeasurementType))]
        [XmlElement("StraightnessCharacteristicMeasurement", typeof(StraightnessCharacteristicMeasurementType))]
        [XmlElement("SurfaceProfileCharacteristicMeasurement", typeof(SurfaceProfileCharacteristicMeasurementType))]
        [XmlElement("SurfaceProfileNonUniformCharacteristicMeasurement", typeof(SurfaceProfileNonUniformCharacteristicMeasurementType))]
        [XmlElement("SymmetryCharacteristicMeasurement", typeof(SymmetryCharacteristicMeasurementType))]
        [XmlElement("ThicknessCharacteristicMeasurement", typeof(ThicknessCharacteristicMeasurementType))]
        [XmlElement("ToroidicityCharacteristicMeasurement", typeof(ToroidicityCharacteristicMeasurementType))]
        [XmlElement("TotalRunoutCharacteristicMeasurement", typeof(TotalRunoutCharacteristicMeasurementType))]
        [XmlElement("WidthCharacteristicMeasurement", typeof(WidthCharacteristicMeasurementType))]
        public CharacteristicMeasurementBaseType[] CharacteristicMeasurement { get; set; }
    }

    /// <summary>
    /// Serialized by member name as element text. PASS is member 0, so a CharacteristicStatusType
    /// created without setting Item writes PASS. A status that should come out as undefined, such
    /// as one whose input text is neither PASS nor FAIL, has to be set to UNDEFINED explicitly, or
    /// it is reported as passing.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum CharacteristicStatusEnumType
    {
        /// <summary>
        /// Default value of the enum, and therefore of CharacteristicStatusType.Item until it is
        /// assigned.
        /// </summary>
        PASS,
        /// <summary>
        /// Enum.Parse matches these names case-sensitively unless ignoreCase is passed, so input
        /// text "fail" does not parse to FAIL without it and throws ArgumentException instead.
        /// </summary>
        FAIL,
        /// <summary>
        /// Members between FAIL and UNDEFINED are written by their names like the rest. Their
        /// numbers depend only on their position in this list.
        /// </summary>
        REWORK,
        SYSTEMERROR,
        INDETERMINATE,
        NOTANALYZED,
        BASIC,
        /// <summary>
        /// Last member, so its number is 7, counting from PASS at 0. Code that casts integers to
        /// this enum depends on that position, while the XML only ever carries the name.
        /// </summary>
        UNDEFINED,
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CharacteristicStatusType
    {
        /// <summary>
        /// The element is named CharacteristicStatusEnum rather than Item. Being a value type, it
        /// is always written, so every non-null Status carries exactly one enum element.
        /// </summary>
        [XmlElement("CharacteristicStatusEnum")] public CharacteristicStatusEnumType Item { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ChordCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ChordCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircleFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircleFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Order 3 onward continues the inherited sequence of FeatureName 0, FeatureItemId 1 and
        /// PointList 2. A circle is written as FeatureName, FeatureItemId, PointList, Location,
        /// Normal, Diameter, DiameterMax, DiameterMin, Form. A new member needs an Order above 8 to
        /// go last; reusing a number already taken in the hierarchy makes the serializer reject the
        /// type.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        /// <summary>
        /// The text of a MeasuredUnitVectorType is written verbatim, so the caller formats the
        /// three components into the string. Nothing here checks that the string holds three
        /// numbers or has unit length.
        /// </summary>
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        /// <summary>
        /// The value goes out as decimal element text; null omits the element.
        /// </summary>
        [XmlElement(Order = 5)] public MeasuredLinearValueType Diameter { get; set; }
        /// <summary>
        /// DiameterMax and DiameterMin are separate optional elements. Leaving one of them null
        /// writes only the other.
        /// </summary>
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType DiameterMin { get; set; }
        /// <summary>
        /// Form is the last element of a circle measurement.
        /// </summary>
        [XmlElement(Order = 8)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircularArcFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircularArcFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Same shape of sequence as the circle, with Radius, RadiusMax and RadiusMin in place of
        /// the diameter elements.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        /// <summary>
        /// This element holds a radius, so a diameter of 20 goes here as 10.
        /// </summary>
        [XmlElement(Order = 5)] public MeasuredLinearValueType Radius { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType RadiusMax { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType RadiusMin { get; set; }
        /// <summary>
        /// Form closes the arc's sequence, as it does for the circle.
        /// </summary>
        [XmlElement(Order = 8)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircularRunoutCharacteristicItemType : RunoutCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircularRunoutCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Runout measurements carry Value, MaxValue and MinValue but no Bonus, so a bonus in the
        /// input has no element to go to here.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircularityCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CircularityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Circularity and the other form measurements share this Value, MaxValue, MinValue shape.
        /// The class sets no Order, so the three are written in that order after the inherited
        /// elements.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CoaxialityCharacteristicItemType : LocationCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CoaxialityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Coaxiality follows the same three-value layout. Each value is a separate
        /// MeasuredLinearValueType, so any of them can be omitted by leaving it null.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ComputedTomographyMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConcentricityCharacteristicItemType : LocationCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConcentricityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Concentricity uses the same layout, with Value first and MinValue last.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConeFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConeFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Cone and conical segment measurements describe their axis with a MeasuredAxisType, which
        /// holds a point text and a direction text, instead of separate Location and Normal
        /// elements.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredAxisType Axis { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMin { get; set; }
        /// <summary>
        /// Form precedes the angle element, which takes Order 8.
        /// </summary>
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
        /// <summary>
        /// Both element names map to the same MeasuredAngularValueType, so the serializer cannot
        /// tell from the object which name to write; XmlChoiceIdentifier makes ItemElementName
        /// decide. On read, ItemElementName is set to the name that appeared. On write, an Item
        /// whose ItemElementName was left at its default is written as FullAngle, because FullAngle
        /// is member 0 of ItemChoiceType10. A null Item writes neither name.
        /// </summary>
        [XmlElement("FullAngle", typeof(MeasuredAngularValueType), Order = 8)] [XmlElement("HalfAngle", typeof(MeasuredAngularValueType), Order = 8)] [XmlChoiceIdentifier("ItemElementName")]
        public MeasuredAngularValueType Item { get; set; }
        /// <summary>
        /// XmlIgnore keeps the selector itself out of the XML; it only steers which name Item gets.
        /// Its enum member names must equal the element names exactly for the serializer to accept
        /// the choice.
        /// </summary>
        [XmlIgnore] public ItemChoiceType10 ItemElementName { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConicalSegmentFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConicalSegmentFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Conical segments repeat the cone's layout element for element.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredAxisType Axis { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMin { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
        /// <summary>
        /// Same choice as the cone, but steered by ItemChoiceType11. Set ItemElementName to
        /// HalfAngle before writing when the stored number is a half angle. A cone whose full angle
        /// is 60 has a half angle of 30, so writing 30 under the default name would state the wrong
        /// angle.
        /// </summary>
        [XmlElement("FullAngle", typeof(MeasuredAngularValueType), Order = 8)] [XmlElement("HalfAngle", typeof(MeasuredAngularValueType), Order = 8)] [XmlChoiceIdentifier("ItemElementName")]
        public MeasuredAngularValueType Item { get; set; }
        /// <summary>
        /// This is a separate enum type from the cone's selector, so values of ItemChoiceType10
        /// cannot be assigned here without a cast.
        /// </summary>
        [XmlIgnore] public ItemChoiceType11 ItemElementName { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConicalTaperCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConicityCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ConicityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Conicity uses three optional linear values and no Bonus.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum CoordinateEnumType
    {
        /// <summary>
        /// Only UNDEFINED is declared, so reading any other value of this type fails and every
        /// written value is UNDEFINED.
        /// </summary>
        UNDEFINED,
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CurveLengthCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CurveLengthCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CylinderFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CylinderFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Cylinder elements in written order: the three inherited ones, then Axis, Diameter,
        /// DiameterMax, DiameterMin, Form and Length.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredAxisType Axis { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMin { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
        /// <summary>
        /// Length is optional like the rest and comes after Form.
        /// </summary>
        [XmlElement(Order = 8)] public MeasuredLinearValueType Length { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CylindricalSegmentFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CylindricalSegmentFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Cylindrical segments use exactly the cylinder's members and Order numbers.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredAxisType Axis { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMin { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
        [XmlElement(Order = 8)] public MeasuredLinearValueType Length { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CylindricityCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class CylindricityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Cylindricity uses the same Value, MaxValue, MinValue layout as the other form
        /// measurements.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DataType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DepthCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DepthCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DiameterCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DiameterCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DistanceBetweenCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class DistanceFromCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EdgePointFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EdgePointFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// An edge point has a Location plus two vectors. AdjacentNormal comes after Normal, and
        /// both are free text written verbatim.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        [XmlElement(Order = 5)] public MeasuredUnitVectorType AdjacentNormal { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EllipseFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EllipseFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Ellipses give an Axis and a Normal together, then the major and minor diameters. There
        /// is no Location element; the only point element is Axis.AxisPoint.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredAxisType Axis { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        /// <summary>
        /// MajorDiameter is written before MinorDiameter, and each is optional.
        /// </summary>
        [XmlElement(Order = 5)] public MeasuredLinearValueType MajorDiameter { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType MinorDiameter { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EllipticalArcFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EllipticalArcFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Elliptical arcs share the ellipse's layout and Order numbers.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredAxisType Axis { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType MajorDiameter { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType MinorDiameter { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EllipticityCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class EllipticityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Ellipticity uses Value, MaxValue and MinValue, with no Bonus.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ElongatedCircleFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ElongatedCircleFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Normal is the only element an elongated circle adds after the three inherited ones.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredUnitVectorType Normal { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ElongatedCylinderFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ElongatedCylinderFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Unlike the cylinder, an elongated cylinder has no Axis, so Diameter takes Order 3 here.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMin { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType Form { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Length { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ElseRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ExternalFileReferenceType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ExternalFileReferencesType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ExternalQIFDocumentReferenceType
    {
        /// <summary>
        /// id is written even when 0. QPId and URI are strings, omitted when null and written as
        /// empty elements when empty.
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        public string QPId { get; set; }
        public string URI { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ExternalQIFReferencesType
    {
        /// <summary>
        /// Written as set; it is not derived from the length of ExternalQIFDocument.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each array entry becomes an ExternalQIFDocument element directly under
        /// ExternalQIFReferences, with no extra wrapper.
        /// </summary>
        [XmlElement("ExternalQIFDocument")] public ExternalQIFDocumentReferenceType[] ExternalQIFDocument { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ExtrudedCrossSectionFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ExtrudedCrossSectionFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Direction, Length and Form only, with no Location.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredUnitVectorType Direction { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Length { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class FeatureAspectsListsType
    {
        /// <summary>
        /// Order fixes FeatureItems first and NominalPointSets second. Every other child of
        /// Features is captured in Any on read and written back after NominalPointSets.
        /// </summary>
        [XmlElement(Order = 0)] public FeatureItemsType FeatureItems { get; set; }
        /// <summary>
        /// Null writes no NominalPointSets element, leaving only FeatureItems and the kept
        /// elements.
        /// </summary>
        [XmlElement(Order = 1)] public NominalPointSetListType NominalPointSets { get; set; }
        /// <summary>
        /// Kept feature sections keep their relative order from the read, but all follow the two
        /// modelled lists.
        /// </summary>
        [XmlAnyElement(Order = 2)] public XmlElement[] Any { get; set; }
    }

    // XmlInclude registers each concrete feature item class with the serializer. An item stored in
    // a member typed as this abstract base can then still be written, with an xsi:type attribute
    // naming its class. FeatureItemsType picks element names through its own list instead.
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    [XmlInclude(typeof(CircleFeatureItemType))]
    [XmlInclude(typeof(CircularArcFeatureItemType))]
    [XmlInclude(typeof(ConeFeatureItemType))]
    [XmlInclude(typeof(ConicalSegmentFeatureItemType))]
    [XmlInclude(typeof(CylinderFeatureItemType))]
    [XmlInclude(typeof(CylindricalSegmentFeatureItemType))]
    [XmlInclude(typeof(EdgePointFeatureItemType))]
    [XmlInclude(typeof(EllipseFeatureItemType))]
    [XmlInclude(typeof(EllipticalArcFeatureItemType))]
    [XmlInclude(typeof(ElongatedCircleFeatureItemType))]
    [XmlInclude(typeof(ElongatedCylinderFeatureItemType))]
    [XmlInclude(typeof(ExtrudedCrossSectionFeatureItemType))]
    [XmlInclude(typeof(LineFeatureItemType))]
    [XmlInclude(typeof(OppositeAngledLinesFeatureItemType))]
    [XmlInclude(typeof(OppositeAngledPlanesFeatureItemType))]
    [XmlInclude(typeof(OppositeParallelLinesFeatureItemType))]
    [XmlInclude(typeof(OppositeParallelPlanesFeatureItemType))]
    [XmlInclude(typeof(OtherCurveFeatureItemType))]
    [XmlInclude(typeof(OtherShapeFeatureItemType))]
    [XmlInclude(typeof(OtherSurfaceFeatureItemType))]
    [XmlInclude(typeof(PlaneFeatureItemType))]
    [XmlInclude(typeof(PointDefinedCurveFeatureItemType))]
    [XmlInclude(typeof(PointDefinedSurfaceFeatureItemType))]
    [XmlInclude(typeof(PointFeatureItemType))]
    [XmlInclude(typeof(SphereFeatureItemType))]
    [XmlInclude(typeof(SphericalSegmentFeatureItemType))]
    [XmlInclude(typeof(SurfaceOfRevolutionFeatureItemType))]
    [XmlInclude(typeof(ThreadedFeatureItemType))]
    [XmlInclude(typeof(ToroidalSegmentFeatureItemType))]
    [XmlInclude(typeof(TorusFeatureItemType))]
    public abstract partial class FeatureItemBaseType
    {
        // uint attribute shared by every feature item. Reading text that is not a non-negative
        // integer that fits in 32 bits fails the whole document's deserialization.
        [XmlAttribute] public uint id { get; set; }
        // Feature item subclasses declare nothing, so all of an item's child elements are held
        // here as raw XML and written back unchanged.
        [XmlAnyElement] public XmlElement[] Any { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class FeatureItemsType
    {
        /// <summary>
        /// Written as given, independent of the length of FeatureItem.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// The element name selects the item class on read, and the class selects the name on
        /// write. Only the names listed are recognized; any other child of FeatureItems is skipped
        /// on read and is absent from the output.
        /// </summary>
        [XmlElement("CircleFeatureItem", typeof(CircleFeatureItemType))]
        [XmlElement("CircularArcFeatureItem", typeof(CircularArcFeatureItemType))]
        [XmlElement("ConeFeatureItem", typeof(ConeFeatureItemType))]
        [XmlElement("ConicalSegmentFeatureItem", typeof(ConicalSegmentFeatureItemType))]
        [XmlElement("CylinderFeatureItem", typeof(CylinderFeatureItemType))]
        [XmlElement("CylindricalSegmentFeatureItem", typeof(CylindricalSegmentFeatureItemType))]
        [XmlElement("EdgePointFeatureItem", typeof(EdgePointFeatureItemType))]
        [XmlElement("EllipseFeatureItem", typeof(EllipseFeatureItemType))]
        [XmlElement("EllipticalArcFeatureItem", typeof(EllipticalArcFeatureItemType))]
        [XmlElement("ElongatedCircleFeatureItem", typeof(ElongatedCircleFeatureItemType))]
        [XmlElement("ElongatedCylinderFeatureItem", typeof(ElongatedCylinderFeatureItemType))]
        [XmlElement("ExtrudedCrossSectionFeatureItem", typeof(ExtrudedCrossSectionFeatureItemType))]
        [XmlElement("LineFeatureItem", typeof(LineFeatureItemType))]
        [XmlElement("OppositeAngledLinesFeatureItem", typeof(OppositeAngledLinesFeatureItemType))]
        [XmlElement("OppositeAngledPlanesFeatureItem", typeof(OppositeAngledPlanesFeatureItemType))]
        [XmlElement("OppositeParallelLinesFeatureItem", typeof(OppositeParallelLinesFeatureItemType))]
        [XmlElement("OppositeParallelPlanesFeatureItem", typeof(OppositeParallelPlanesFeatureItemType))]
        [XmlElement("OtherCurveFeatureItem", typeof(OtherCurveFeatureItemType))]
        [XmlElement("OtherShapeFeatureItem", typeof(OtherShapeFeatureItemType))]
        [XmlElement("OtherSurfaceFeatureItem", typeof(OtherSurfaceFeatureItemType))]
        [XmlElement("PlaneFeatureItem", typeof(PlaneFeatureItemType))]
        [XmlElement("PointDefinedCurveFeatureItem", typeof(PointDefinedCurveFeatureItemType))]
        [XmlElement("PointDefinedSurfaceFeatureItem", typeof(PointDefinedSurfaceFeatureItemType))]
        [XmlElement("PointFeatureItem", typeof(PointFeatureItemType))]
        [XmlElement("SphereFeatureItem", typeof(SphereFeatureItemType))]
        [XmlElement("SphericalSegmentFeatureItem", typeof(SphericalSegmentFeatureItemType))]
        [XmlElement("SurfaceOfRevolutionFeatureItem", typeof(SurfaceOfRevolutionFeatureItemType))]
        [XmlElement("ThreadedFeatureItem", typeof(ThreadedFeatureItemType))]
        [XmlElement("ToroidalSegmentFeatureItem", typeof(ToroidalSegmentFeatureItemType))]
        [XmlElement("TorusFeatureItem", typeof(TorusFeatureItemType))]
        public FeatureItemBaseType[] FeatureItem { get; set; }
    }

    // Registers the shape base and each concrete measurement class, so a measurement held through
    // a base-typed member is written with xsi:type. Element names inside FeatureMeasurementsType
    // still come from its own list.
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    [XmlInclude(typeof(ShapeFeatureMeasurementBaseType))]
    [XmlInclude(typeof(CircleFeatureMeasurementType))]
    [XmlInclude(typeof(CircularArcFeatureMeasurementType))]
    [XmlInclude(typeof(ConeFeatureMeasurementType))]
    [XmlInclude(typeof(ConicalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(CylinderFeatureMeasurementType))]
    [XmlInclude(typeof(CylindricalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(EdgePointFeatureMeasurementType))]
    [XmlInclude(typeof(EllipseFeatureMeasurementType))]
    [XmlInclude(typeof(EllipticalArcFeatureMeasurementType))]
    [XmlInclude(typeof(ElongatedCircleFeatureMeasurementType))]
    [XmlInclude(typeof(ElongatedCylinderFeatureMeasurementType))]
    [XmlInclude(typeof(ExtrudedCrossSectionFeatureMeasurementType))]
    [XmlInclude(typeof(LineFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeAngledLinesFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeAngledPlanesFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeParallelLinesFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeParallelPlanesFeatureMeasurementType))]
    [XmlInclude(typeof(OtherCurveFeatureMeasurementType))]
    [XmlInclude(typeof(OtherShapeFeatureMeasurementType))]
    [XmlInclude(typeof(OtherSurfaceFeatureMeasurementType))]
    [XmlInclude(typeof(PlaneFeatureMeasurementType))]
    [XmlInclude(typeof(PointDefinedCurveFeatureMeasurementType))]
    [XmlInclude(typeof(PointDefinedSurfaceFeatureMeasurementType))]
    [XmlInclude(typeof(PointFeatureMeasurementType))]
    [XmlInclude(typeof(SphereFeatureMeasurementType))]
    [XmlInclude(typeof(SphericalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(SurfaceOfRevolutionFeatureMeasurementType))]
    [XmlInclude(typeof(ThreadedFeatureMeasurementType))]
    [XmlInclude(typeof(ToroidalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(TorusFeatureMeasurementType))]
    public abstract partial class FeatureMeasurementBaseType
    {
        // The uint id attribute of every feature measurement, written even when 0.
        [XmlAttribute] public uint id { get; set; }
        // Order 0 puts FeatureName first in every measurement; a null name writes no element.
        [XmlElement(Order = 0)] public string FeatureName { get; set; }
        // Order 1 places FeatureItemId after the name. MeasuredFeature.ID is a string while this
        // reference carries a uint, so the two are matched only after converting one to the other;
        // an ID such as "A3" has no uint form at all.
        [XmlElement(Order = 1)] public QIFReferenceType FeatureItemId { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class FeatureMeasurementsType
    {
        /// <summary>
        /// Written as set, not counted from FeatureMeasurement.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Same name-to-class mapping as FeatureItemsType, but for measurement classes. The class
        /// of each object in the array is what names its element, so a circle measurement must be a
        /// CircleFeatureMeasurementType to come out as CircleFeatureMeasurement.
        /// </summary>
        [XmlElement("CircleFeatureMeasurement", typeof(CircleFeatureMeasurementType))]
        [XmlElement("CircularArcFeatureMeasurement", typeof(CircularArcFeatureMeasurementType))]
        [XmlElement("ConeFeatureMeasurement", typeof(ConeFeatureMeasurementType))]
        [XmlElement("ConicalSegmentFeatureMeasurement", typeof(ConicalSegmentFeatureMeasurementType))]
        [XmlElement("CylinderFeatureMeasurement", typeof(CylinderFeatureMeasurementType))]
        [XmlElement("CylindricalSegmentFeatureMeasurement", typeof(CylindricalSegmentFeatureMeasurementType))]
        [XmlElement("EdgePointFeatureMeasurement", typeof(EdgePointFeatureMeasurementType))]
        [XmlElement("EllipseFeatureMeasurement", typeof(EllipseFeatureMeasurementType))]
        [XmlElement("EllipticalArcFeatureMeasurement", typeof(EllipticalArcFeatureMeasurementType))]
        [XmlElement("ElongatedCircleFeatureMeasurement", typeof(ElongatedCircleFeatureMeasurementType))]
        [XmlElement("ElongatedCylinderFeatureMeasurement", typeof(ElongatedCylinderFeatureMeasurementType))]
        [XmlElement("ExtrudedCrossSectionFeatureMeasurement", typeof(ExtrudedCrossSectionFeatureMeasurementType))]
        [XmlElement("LineFeatureMeasurement", typeof(LineFeatureMeasurementType))]
        [XmlElement("OppositeAngledLinesFeatureMeasurement", typeof(OppositeAngledLinesFeatureMeasurementType))]
        [XmlElement("OppositeAngledPlanesFeatureMeasurement", typeof(OppositeAngledPlanesFeatureMeasurementType))]
        [XmlElement("OppositeParallelLinesFeatureMeasurement", typeof(OppositeParallelLinesFeatureMeasurementType))]
        [XmlElement("OppositeParallelPlanesFeatureMeasurement", typeof(OppositeParallelPlanesFeatureMeasurementType))]
        [XmlElement("OtherCurveFeatureMeasurement", typeof(OtherCurveFeatureMeasurementType))]
        [XmlElement("OtherShapeFeatureMeasurement", typeof(OtherShapeFeatureMeasurementType))]
        [XmlElement("OtherSurfaceFeatureMeasurement", typeof(OtherSurfaceFeatureMeasurementType))]
        [XmlElement("PlaneFeatureMeasurement", typeof(PlaneFeatureMeasurementType))]
        [XmlElement("PointDefinedCurveFeatureMeasurement", typeof(PointDefinedCurveFeatureMeasurementType))]
        [XmlElement("PointDefinedSurfaceFeatureMeasurement", typeof(PointDefinedSurfaceFeatureMeasurementType))]
        [XmlElement("PointFeatureMeasurement", typeof(PointFeatureMeasurementType))]
        [XmlElement("SphereFeatureMeasurement", typeof(SphereFeatureMeasurementType))]
        [XmlElement("SphericalSegmentFeatureMeasurement", typeof(SphericalSegmentFeatureMeasurementType))]
        [XmlElement("SurfaceOfRevolutionFeatureMeasurement", typeof(SurfaceOfRevolutionFeatureMeasurementType))]
        [XmlElement("ThreadedFeatureMeasurement", typeof(ThreadedFeatureMeasurementType))]
        [XmlElement("ToroidalSegmentFeatureMeasurement", typeof(ToroidalSegmentFeatureMeasurementType))]
        [XmlElement("TorusFeatureMeasurement", typeof(TorusFeatureMeasurementType))]
        public FeatureMeasurementBaseType[] FeatureMeasurement { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class FlatTaperCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class FlatnessCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class FlatnessCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Flatness has three optional linear values in declaration order.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class GageMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class HeightCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class HeightCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenCircleRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenCircularArcRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenConeRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenConicalSegmentRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenCurveRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenCylinderRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenCylindricalSegmentRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenEllipseRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenEllipticalArcRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenElongatedCircleRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenElongatedCylinderRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenExtrudedCrossSectionRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenFeatureRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenLineRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenOppositeAngledLinesRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenOppositeAngledPlanesRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenOppositeParallelLinesRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenOppositeParallelPlanesRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenPlaneRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenPointDefinedCurveRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenPointDefinedSurfaceRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenPointRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenSphereRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenSphericalSegmentRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenSurfaceOfRevolutionRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenSurfaceRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenToroidalSegmentRuleType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class IfThenTorusRuleType
    {
    }

    /// <summary>
    /// Same member names in the same order as CharacteristicStatusEnumType, but a distinct type, so
    /// a characteristic status cannot be assigned here without a cast. A cast keeps the number, and
    /// because the two lists run in the same order, FAIL (1) becomes FAIL.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum InspectionStatusEnumType
    {
        /// <summary>
        /// Member 0 and so the default of InspectionStatusType.Item; an inspection status that is
        /// never set is written as PASS.
        /// </summary>
        PASS,
        FAIL,
        REWORK,
        SYSTEMERROR,
        INDETERMINATE,
        NOTANALYZED,
        BASIC,
        /// <summary>
        /// Number 7, matching UNDEFINED in CharacteristicStatusEnumType.
        /// </summary>
        UNDEFINED,
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class InspectionStatusType
    {
        /// <summary>
        /// Written as an InspectionStatusEnum element. As a value type it is always present
        /// whenever InspectionStatus is non-null.
        /// </summary>
        [XmlElement("InspectionStatusEnum")] public InspectionStatusEnumType Item { get; set; }
    }

    /// <summary>
    /// With a single member, every choice on MeasuredPointSetType.Item3 resolves to the element
    /// name Compensated.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum Item3ChoiceType
    {
        /// <summary>
        /// Must match the XmlElement name on Item3 exactly, or the serializer rejects the choice.
        /// </summary>
        Compensated,
    }

    /// <summary>
    /// Selector for ConeFeatureMeasurementType.Item. Its member names must equal that property's
    /// two element names.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum ItemChoiceType10
    {
        /// <summary>
        /// Member 0 and the default, so a selector that is never set writes the angle as FullAngle.
        /// </summary>
        FullAngle,
        /// <summary>
        /// Set this to write the same decimal under HalfAngle instead.
        /// </summary>
        HalfAngle,
    }

    /// <summary>
    /// Selector for ConicalSegmentFeatureMeasurementType.Item, with the same members as
    /// ItemChoiceType10.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum ItemChoiceType11
    {
        /// <summary>
        /// The default, so a selector that is never set writes FullAngle.
        /// </summary>
        FullAngle,
        HalfAngle,
    }

    /// <summary>
    /// Element-name selector for each entry of ListQIFReferenceFullType.Items; its only name is
    /// Ids.
    /// </summary>
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public enum ItemsChoiceType19
    {
        /// <summary>
        /// With one member, every array entry is named Ids, but the selector array still needs one
        /// entry per item.
        /// </summary>
        Ids,
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LaserRadarMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LaserTrackerMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LengthCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LengthCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LineFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LineFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Line measurements write Location, Normal, Direction and Length after the inherited
        /// elements, and have no Form.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        /// <summary>
        /// Direction is a separate text vector written after Normal.
        /// </summary>
        [XmlElement(Order = 5)] public MeasuredUnitVectorType Direction { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType Length { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LineProfileCharacteristicItemType : ProfileCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LineProfileCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Line profile uses Value, MaxValue and MinValue.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LinearCoordinateCharacteristicItemType : CoordinateCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ListQIFReferenceFullType
    {
        /// <summary>
        /// n is written as given; it is not computed from Items.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each entry must be a string, written as an Ids element; the choice identifier supplies
        /// the name for each entry.
        /// </summary>
        [XmlElement("Ids", typeof(string))] [XmlChoiceIdentifier("ItemsElementName")] public object[] Items { get; set; }
        /// <summary>
        /// A parallel array in which entry i names the element for Items[i]. Both arrays must have
        /// the same length and order, so two strings in Items need two Ids entries here, and a
        /// mismatch stops serialization.
        /// </summary>
        [XmlIgnore] public ItemsChoiceType19[] ItemsElementName { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class LocalVariablesType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ManualMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ManufacturingProcessTraceabilityType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasurandsType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasurePointNominalType
    {
        /// <summary>
        /// Nominal point id, always written.
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        /// <summary>
        /// Point text written verbatim, in whatever format the caller built.
        /// </summary>
        public PointType Point { get; set; }
        /// <summary>
        /// Normal as UnitVectorType text, also verbatim; null omits it.
        /// </summary>
        public UnitVectorType Normal { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredAngularValueType
    {
        /// <summary>
        /// Decimal element text is written culture-independently, so 12.5 appears as 12.5 on any
        /// machine. The decimal's scale is kept, so 12.50m is written as 12.50.
        /// </summary>
        [XmlText] public decimal Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredAreaValueType
    {
        /// <summary>
        /// Same decimal text handling as the angular value.
        /// </summary>
        [XmlText] public decimal Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredAxisType
    {
        /// <summary>
        /// AxisPoint text, then Direction text. Either can be null and is then omitted.
        /// </summary>
        public MeasuredPointType AxisPoint { get; set; }
        public MeasuredUnitVectorType Direction { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredCharacteristicsType
    {
        /// <summary>
        /// Wraps the measurement list; null omits the whole CharacteristicMeasurements element.
        /// </summary>
        public CharacteristicMeasurementsType CharacteristicMeasurements { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredForceValueType
    {
        /// <summary>
        /// Decimal text in invariant format.
        /// </summary>
        [XmlText] public decimal Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredLinearValueType
    {
        /// <summary>
        /// The measured values in MeasuredDataSet are double. An explicit cast of a double to this
        /// decimal throws OverflowException for NaN, infinity or magnitudes beyond decimal's range,
        /// so such inputs need handling before they reach here.
        /// </summary>
        [XmlText] public decimal Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredMassValueType
    {
        /// <summary>
        /// Decimal text in invariant format.
        /// </summary>
        [XmlText] public decimal Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredPointSetType
    {
        /// <summary>
        /// Both id and count are uint attributes written even when 0. count is not derived from the
        /// content of Item1 or Item2.
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        /// <summary>
        /// Set it to match the points written; three point lines in Item1 go with count 3.
        /// </summary>
        [XmlAttribute] public uint count { get; set; }
        /// <summary>The points ("x y z" a line).</summary>
        [XmlElement(Order = 0)] public string Item1 { get; set; }
        /// <summary>Their normals ("i j k" a line).</summary>
        [XmlElement(Order = 1)] public string Item2 { get; set; }
        /// <summary>
        /// The element name is Compensated, chosen through Item3ElementName. bool is a value type,
        /// so the element is always written, as true or false, and it is false unless set.
        /// </summary>
        [XmlElement("Compensated", Order = 2)] [XmlChoiceIdentifier("Item3ElementName")] public bool Item3 { get; set; }
        /// <summary>
        /// A single-member selector, so it always names Compensated.
        /// </summary>
        [XmlIgnore] public Item3ChoiceType Item3ElementName { get; set; }
        /// <summary>
        /// No name is given, so the element is named Item4. As a decimal it is always written, as 0
        /// when never set.
        /// </summary>
        [XmlElement(Order = 3)] public decimal Item4 { get; set; }
        /// <summary>
        /// Typed as object but restricted to ListQIFReferenceFullType, and written under the
        /// element name Item7. Null omits it, and assigning an object of another type makes
        /// serialization fail.
        /// </summary>
        [XmlElement(Order = 4, Type = typeof(ListQIFReferenceFullType))] public object Item7 { get; set; }
        /// <summary>
        /// A DateTime value type, always written under the name Item8, as DateTime.MinValue if
        /// never set. The serializer writes Utc values with a Z suffix, Local values with the
        /// machine's offset and Unspecified values with no offset.
        /// </summary>
        [XmlElement(Order = 5)] public DateTime Item8 { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredPointSetsType
    {
        /// <summary>
        /// Written as set, independent of the length of MeasuredPointSet.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each entry is a MeasuredPointSet element directly under MeasuredPointSets.
        /// </summary>
        [XmlElement("MeasuredPointSet")] public MeasuredPointSetType[] MeasuredPointSet { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredPointType
    {
        /// <summary>
        /// Point text goes out exactly as stored; number formatting and separators are up to the
        /// caller.
        /// </summary>
        [XmlText] public string Text { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredTemperatureValueType
    {
        /// <summary>
        /// Decimal text in invariant format.
        /// </summary>
        [XmlText] public decimal Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasuredUnitVectorType
    {
        /// <summary>
        /// Vector text, written verbatim.
        /// </summary>
        [XmlText] public string Text { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasurementResultsSetType
    {
        /// <summary>
        /// Written as set, not counted.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// One MeasurementResults element per entry, with no wrapper.
        /// </summary>
        [XmlElement("MeasurementResults")] public MeasurementResultsType[] MeasurementResults { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MeasurementResultsType
    {
        /// <summary>
        /// The results id attribute, written even when 0.
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        /// <summary>
        /// Child order follows declaration: ThisResultsInstanceQPId, InspectionStatus,
        /// MeasuredFeatures, MeasuredCharacteristics, MeasuredPointSets. Any of them left null is
        /// omitted.
        /// </summary>
        public string ThisResultsInstanceQPId { get; set; }
        /// <summary>
        /// A null InspectionStatus writes no status. A non-null one always carries an enum value,
        /// which is PASS if never set.
        /// </summary>
        public InspectionStatusType InspectionStatus { get; set; }
        /// <summary>
        /// In the output, features come before characteristics, and characteristics before point
        /// sets.
        /// </summary>
        public FeatureMeasurementsType MeasuredFeatures { get; set; }
        public MeasuredCharacteristicsType MeasuredCharacteristics { get; set; }
        public MeasuredPointSetsType MeasuredPointSets { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class MicroscopeMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class NominalPointSetListType
    {
        /// <summary>
        /// Written as set.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each entry is a NominalPointSet element.
        /// </summary>
        [XmlElement("NominalPointSet")] public PointSetNominalType[] NominalPointSet { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OneOfActionGroupType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeAngledLinesFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeAngledLinesFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Normal is the only element beyond the inherited ones.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredUnitVectorType Normal { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeAngledPlanesFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeAngledPlanesFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeParallelLinesFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeParallelLinesFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// The same single Normal element as the angled lines measurement.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredUnitVectorType Normal { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeParallelPlanesFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OppositeParallelPlanesFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OrderedActionGroupType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract partial class OrientationCharacteristicItemBaseType : GeometricCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherCurveFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherCurveFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherFormCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherFormCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Other form uses the same three-value layout.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherShapeFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherShapeFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherSurfaceFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherSurfaceFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class OtherUnitsType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ParallelismCharacteristicItemType : GeometricCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ParallelismCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Parallelism carries Bonus after MinValue, like Angularity.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
        public MeasuredLinearValueType Bonus { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ParameterType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PartiallyOrderedActionGroupType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PerpendicularityCharacteristicItemType : GeometricCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PerpendicularityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Perpendicularity writes Value, MaxValue, MinValue and Bonus in that order.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
        public MeasuredLinearValueType Bonus { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PickSomeActionGroupType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PlaneFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PlaneFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Planes write Location, Normal and Form after the inherited elements.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointDefinedCurveFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointDefinedCurveFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointDefinedSurfaceFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointDefinedSurfaceFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Point measurements write only Location and Normal.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType Normal { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointListType
    {
        /// <summary>
        /// Written as set, independent of the length of PointSetId.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Declared as the abstract base, but the single XmlElement mapping fixes the class. Every
        /// PointSetId read is created as a PointSetReferenceWholeType, and only that class can be
        /// written.
        /// </summary>
        [XmlElement("PointSetId", typeof(PointSetReferenceWholeType))] public PointSetReferenceBaseType[] PointSetId { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointProfileCharacteristicItemType : ProfileCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointProfileCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Point profile has three optional values.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointSetNominalType
    {
        /// <summary>
        /// id and n are written even when 0; n is not derived from MeasurePoint.
        /// </summary>
        [XmlAttribute] public uint id { get; set; }
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each entry is a MeasurePoint element.
        /// </summary>
        [XmlElement("MeasurePoint")] public MeasurePointNominalType[] MeasurePoint { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    [XmlInclude(typeof(PointSetReferenceWholeType))]
    public abstract partial class PointSetReferenceBaseType
    {
        /// <summary>
        /// The uint is the element's text, so a reference reads as a bare number.
        /// </summary>
        [XmlText] public uint Value { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointSetReferenceWholeType : PointSetReferenceBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PointType
    {
        /// <summary>
        /// Point text written verbatim.
        /// </summary>
        [XmlText] public string Text { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PositionCharacteristicItemType : LocationCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class PositionCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Position writes Value, MaxValue, MinValue and Bonus.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
        public MeasuredLinearValueType Bonus { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ProfileProjectorMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class QIFDocumentHeaderType
    {
        /// <summary>
        /// Application comes first. The header's other elements are kept as raw XML in Any and
        /// written back after Application.
        /// </summary>
        public ApplicationType Application { get; set; }
        [XmlAnyElement] public XmlElement[] Any { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    [XmlRoot("QIFDocument", Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class QIFDocumentType
    {
        /// <summary>
        /// The Order values fix the output sequence: QPId, Version, VersionHistory, Header,
        /// ExternalQIFReferences, Product, Features, Characteristics, Results, then the kept
        /// sections in Any. A kept section is always written after Results, whatever its position
        /// on read.
        /// </summary>
        [XmlElement(Order = 1)] public VersionBaseType Version { get; set; }
        [XmlElement(Order = 2)] public VersionHistoryType VersionHistory { get; set; }
        [XmlElement(Order = 3)] public QIFDocumentHeaderType Header { get; set; }
        /// <summary>
        /// Null omits ExternalQIFReferences, so a document that refers to no other QIF document
        /// carries no such element.
        /// </summary>
        [XmlElement(Order = 4)] public ExternalQIFReferencesType ExternalQIFReferences { get; set; }
        /// <summary>
        /// Typed as XmlElement, so the whole Product section is held as raw XML and written back as
        /// read. Setting it to null leaves Product out of the output.
        /// </summary>
        [XmlElement(Order = 5)] public XmlElement Product { get; set; }
        /// <summary>
        /// Features and Characteristics are modelled only for their item lists and nominal point
        /// sets. Their other children travel in the nested Any arrays.
        /// </summary>
        [XmlElement(Order = 6)] public FeatureAspectsListsType Features { get; set; }
        [XmlElement(Order = 7)] public CharacteristicAspectsListsType Characteristics { get; set; }
        /// <summary>
        /// Null omits the Results section.
        /// </summary>
        [XmlElement(Order = 8)] public ResultsType Results { get; set; }
        /// <summary>The document's other sections, kept as they are.</summary>
        [XmlAnyElement(Order = 9)] public XmlElement[] Any { get; set; }
        /// <summary>
        /// Declared last but given Order 0, so QPId is the first child element written.
        /// </summary>
        [XmlElement(Order = 0)] public string QPId { get; set; }
        /// <summary>
        /// idMax is a uint attribute that is always written. Nothing here computes it from the ids
        /// in the document: it goes out as set, or as 0 if never assigned.
        /// </summary>
        [XmlAttribute] public uint idMax { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class QIFReferenceType
    {
        /// <summary>
        /// The referenced number is the element text.
        /// </summary>
        [XmlText] public uint Value { get; set; }
        /// <summary>
        /// An optional attribute controlled by xIdSpecified.
        /// </summary>
        [XmlAttribute] public uint xId { get; set; }
        /// <summary>
        /// Follows the serializer's Specified convention: xId is written only when this is true,
        /// and reading sets it to true when the attribute is present. For example, xId = 5 with
        /// xIdSpecified false writes no xId attribute at all.
        /// </summary>
        [XmlIgnore] public bool xIdSpecified { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class QPIdFullReferenceType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class RadiusCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class RadiusCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ResultsType
    {
        /// <summary>
        /// Null omits MeasurementResultsSet.
        /// </summary>
        public MeasurementResultsSetType MeasurementResultsSet { get; set; }
    }

    // Registers each concrete shape measurement class for serialization through this base type.
    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    [XmlInclude(typeof(CircleFeatureMeasurementType))]
    [XmlInclude(typeof(CircularArcFeatureMeasurementType))]
    [XmlInclude(typeof(ConeFeatureMeasurementType))]
    [XmlInclude(typeof(ConicalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(CylinderFeatureMeasurementType))]
    [XmlInclude(typeof(CylindricalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(EdgePointFeatureMeasurementType))]
    [XmlInclude(typeof(EllipseFeatureMeasurementType))]
    [XmlInclude(typeof(EllipticalArcFeatureMeasurementType))]
    [XmlInclude(typeof(ElongatedCircleFeatureMeasurementType))]
    [XmlInclude(typeof(ElongatedCylinderFeatureMeasurementType))]
    [XmlInclude(typeof(ExtrudedCrossSectionFeatureMeasurementType))]
    [XmlInclude(typeof(LineFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeAngledLinesFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeAngledPlanesFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeParallelLinesFeatureMeasurementType))]
    [XmlInclude(typeof(OppositeParallelPlanesFeatureMeasurementType))]
    [XmlInclude(typeof(OtherCurveFeatureMeasurementType))]
    [XmlInclude(typeof(OtherShapeFeatureMeasurementType))]
    [XmlInclude(typeof(OtherSurfaceFeatureMeasurementType))]
    [XmlInclude(typeof(PlaneFeatureMeasurementType))]
    [XmlInclude(typeof(PointDefinedCurveFeatureMeasurementType))]
    [XmlInclude(typeof(PointDefinedSurfaceFeatureMeasurementType))]
    [XmlInclude(typeof(PointFeatureMeasurementType))]
    [XmlInclude(typeof(SphereFeatureMeasurementType))]
    [XmlInclude(typeof(SphericalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(SurfaceOfRevolutionFeatureMeasurementType))]
    [XmlInclude(typeof(ThreadedFeatureMeasurementType))]
    [XmlInclude(typeof(ToroidalSegmentFeatureMeasurementType))]
    [XmlInclude(typeof(TorusFeatureMeasurementType))]
    public abstract partial class ShapeFeatureMeasurementBaseType : FeatureMeasurementBaseType
    {
        // Order 2 places PointList after FeatureName and FeatureItemId in every shape measurement,
        // ahead of the subclass elements numbered from 3.
        [XmlElement(Order = 2)] public PointListType PointList { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SimultaneousRequirementGroupType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphereFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphereFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Spheres write Location, then the diameter triple, then Form.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMin { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericalDiameterCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericalDiameterCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericalRadiusCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericalRadiusCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericalSegmentFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericalSegmentFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Spherical segments repeat the sphere's layout.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Diameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType DiameterMax { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType DiameterMin { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericityCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SphericityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Sphericity has three optional values.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SquareCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SquareCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class StraightnessCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class StraightnessCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Straightness has three optional values.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SurfaceOfRevolutionFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SurfaceOfRevolutionFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// A surface of revolution writes only Length, then Form.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredLinearValueType Length { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SurfaceProfileCharacteristicItemType : ProfileCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SurfaceProfileCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Surface profile has three optional values.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SurfaceProfileNonUniformCharacteristicItemType : ProfileCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SurfaceProfileNonUniformCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Non-uniform surface profile uses the same layout.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SymmetryCharacteristicItemType : LocationCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class SymmetryCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Symmetry has three optional values and no Bonus.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class TheodoliteMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ThicknessCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ThicknessCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ThreadedFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ThreadedFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ToroidalSegmentFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ToroidalSegmentFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Toroidal segments write Location, then the major and minor diameters and Form. Unlike
        /// the torus, they have no axis vector.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredLinearValueType MajorDiameter { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType MinorDiameter { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ToroidicityCharacteristicItemType : FormCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class ToroidicityCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Toroidicity has three optional values.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class TorusFeatureItemType : FeatureItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class TorusFeatureMeasurementType : ShapeFeatureMeasurementBaseType
    {
        /// <summary>
        /// Torus measurements add AxisVector between Location and the diameters.
        /// </summary>
        [XmlElement(Order = 3)] public MeasuredPointType Location { get; set; }
        [XmlElement(Order = 4)] public MeasuredUnitVectorType AxisVector { get; set; }
        [XmlElement(Order = 5)] public MeasuredLinearValueType MajorDiameter { get; set; }
        [XmlElement(Order = 6)] public MeasuredLinearValueType MinorDiameter { get; set; }
        [XmlElement(Order = 7)] public MeasuredLinearValueType Form { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class TotalRunoutCharacteristicItemType : RunoutCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class TotalRunoutCharacteristicMeasurementType : CharacteristicMeasurementBaseType
    {
        /// <summary>
        /// Total runout writes Value, MaxValue and MinValue, with no Bonus.
        /// </summary>
        public MeasuredLinearValueType Value { get; set; }
        public MeasuredLinearValueType MaxValue { get; set; }
        public MeasuredLinearValueType MinValue { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UnitVectorType
    {
        /// <summary>
        /// Vector text written verbatim.
        /// </summary>
        [XmlText] public string Text { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UniversalLengthMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UnorderedActionGroupType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedAngularCharacteristicItemType : AngularCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedAngularCharacteristicMeasurementType : AngularCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedAreaCharacteristicMeasurementType : AreaCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedForceCharacteristicMeasurementType : ForceCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedLinearCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedLinearCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedMassCharacteristicMeasurementType : MassCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class UserDefinedTemperatureCharacteristicMeasurementType : TemperatureCharacteristicMeasurementBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class VersionHistoryType
    {
        /// <summary>
        /// Written as set.
        /// </summary>
        [XmlAttribute] public uint n { get; set; }
        /// <summary>
        /// Each entry is an EarlierVersion element directly under VersionHistory.
        /// </summary>
        [XmlElement("EarlierVersion")] public VersionReferenceType[] EarlierVersion { get; set; }
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class WidthCharacteristicItemType : LinearCharacteristicItemBaseType
    {
    }

    [XmlType(Namespace = "http://qifstandards.org/xsd/qif3")]
    public partial class WidthCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType
    {
    }
}
