/*
 * Turns a JSON set of measured values into QIF result XML linked to a QIF model-based-definition
 * document, and writes it to disk. Write parses the JSON, reads any result file already at the
 * target path, and hands both to one of two builders. One builder copies the whole model document
 * and adds results to it; the other writes a lean document that points at the model file by path.
 * Each builder creates feature measurements, then characteristic measurements that link to them,
 * then optional nominal and measured point sets, and finally appends one MeasurementResults entry.
 * All steps draw element ids from the shared qifId counter and share two feature-id mappings, so
 * they must run in that order, and calls on one instance must not interleave.
 */
using Newtonsoft.Json;
using qif30;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
// ReSharper disable PossibleInvalidOperationException

namespace QIFExportLibrary.Classes
{
    /// <summary>
    /// Holds the inputs for one export and the mutable state used while a builder runs. Every call
    /// to Write rebuilds a document from the stored inputs, so the instance can be reused for
    /// several targets. The id counter and the two mappings are overwritten on each call.
    /// </summary>
    public class QifWriter
    {
        /// <summary>
        /// Path of the model QIF document. Each builder reads this file afresh. In the
        /// external-reference mode the path is also written out verbatim as the URI of the external
        /// document entry.
        /// </summary>
        private readonly string originalQifMbdFile;
        /// <summary>
        /// The measured data stays as raw JSON text and is parsed again on every Write. Calling
        /// Write twice on the same target therefore appends a second results entry built from the
        /// same data.
        /// </summary>
        private readonly string measuredData;
        /// <summary>
        /// Chooses the builder in Write. A value outside the three handled cases raises
        /// ArgumentOutOfRangeException before anything is written.
        /// </summary>
        private readonly QifOutputModeEnum outputMode;
        /// <summary>
        /// Next element id to hand out. Each builder sets it from the target document's idMax plus
        /// one, or from 1 for a new external-reference file. Each created element then takes the
        /// current value and post-increments it. Example: idMax 40 gives the first feature
        /// measurement id 41. If the last element created takes 57, idMax becomes 57 when the
        /// builder finishes.
        /// </summary>
        private uint qifId;

        /// <summary>
        /// Maps a design feature id, as its decimal string, to the id of the measured point set
        /// created for that feature. createMeasuredPointSets fills it, and the builders read it
        /// when they attach point lists to shape feature measurements.
        /// </summary>
        private Dictionary<string, uint> featureIdToMeasuredPointSetIdMapping = new Dictionary<string, uint>();
        /// <summary>
        /// Maps a design feature id string to a newline-separated list of nominal measure point
        /// ids, for example "\n51\n52\n". It is filled by createNominalPointSets for a new file, or
        /// rebuilt from an existing result file. createMeasuredPointSets reads it, so it must be
        /// filled before that method runs.
        /// </summary>
        private Dictionary<string, string> featureIdToNominalPointSetIdMapping = new Dictionary<string, string>();


        /// <summary>
        /// When false, the builders skip both nominal and measured point sets, and
        /// MeasuredPointSets in the new results entry stays null. The constructor sets it to true.
        /// </summary>
        public bool PointSetsEnabled { get; set; }


        /// <summary>
        /// Stores the arguments without checking them. Neither the model file nor the JSON is
        /// touched until Write runs, so bad input only surfaces there.
        /// </summary>
        public QifWriter(string mbdFileName, string measuredDataJson, QifOutputModeEnum outputMode)
        {
            originalQifMbdFile = mbdFileName;
            measuredData = measuredDataJson;
            this.outputMode = outputMode;
            PointSetsEnabled = true;
        }

        public void Write(string resultFileName)
        {
            // The target's folder is created when missing. Directory.CreateDirectory also creates
            // any missing parent folders. The null checks cover a path with no directory part.
            var resultFileInfo = new FileInfo(resultFileName);
            if (resultFileInfo.Directory != null && !resultFileInfo.Directory.Exists && resultFileInfo.DirectoryName != null)
            {
                Directory.CreateDirectory(resultFileInfo.DirectoryName);
            }
            // Null here means a fresh result document will be built. A non-null value means a new
            // results entry is appended to that document, and its ids and nominal point sets are
            // reused.
            QIFDocumentType existingQifDocument = null;
            if (File.Exists(resultFileName))
            {
                // An existing file must deserialize as a QIF document. If XmlSerializer fails, it
                // throws before any output is produced, so the old file is left as it was.
                existingQifDocument = readQifDocument(resultFileName);
            }


            QIFDocumentType result;
            // The JSON is parsed at this point and not in the constructor, so malformed data
            // surfaces as a Json.NET exception from Write.
            var measuredDataSet = JsonConvert.DeserializeObject<MeasuredDataSet>(measuredData);
            // Results_Only produces a document that points at the model file. The two MBD modes
            // copy the model document into the result.
            switch (outputMode)
            {
                case QifOutputModeEnum.Results_Only:
                    result = createResultFileWithExternalReferences(originalQifMbdFile, measuredDataSet, existingQifDocument);
                    break;
                case QifOutputModeEnum.MBD_Results:
                    result = createResultFileWithSelfContained(originalQifMbdFile, measuredDataSet, existingQifDocument);
                    break;
                // Same as MBD_Results, except that the Product section of the copied model is
                // dropped before writing.
                case QifOutputModeEnum.MBD_NoProduct_Result:
                    result = createResultFileWithSelfContained(originalQifMbdFile, measuredDataSet, existingQifDocument, true);
                    break;
                default:
                    throw new ArgumentOutOfRangeException();
            }

            // Serializing happens only after the whole document is built, so an exception in a
            // builder leaves the target file untouched.
            writeQifDocument(resultFileName, result);
        }

        /// <summary>
        /// Deserializes a whole QIF file into the generated object model. The caller owns the
        /// returned graph and may change it freely, because each call creates new objects.
        /// </summary>
        private QIFDocumentType readQifDocument(string fileName)
        {
            QIFDocumentType qifDocument;
            var qifSerializer = new XmlSerializer(typeof(QIFDocumentType));
            // The text is decoded as UTF-8 unless StreamReader detects a byte-order mark for
            // another encoding. The XmlReader then reads characters, so the XML declaration's
            // encoding is not used for decoding.
            using (var reader = new StreamReader(fileName, Encoding.UTF8))
            {
                using (var xmlTextDeserializer = System.Xml.XmlReader.Create(reader))
                {
                    qifDocument = (QIFDocumentType)qifSerializer.Deserialize(xmlTextDeserializer);
                }
            }
            return qifDocument;
        }

        /// <summary>
        /// Serializes the document to the given path. StreamWriter(path) creates the file or
        /// truncates an existing one, and it writes UTF-8 without a byte-order mark by default.
        /// </summary>
        private void writeQifDocument(string fileName, QIFDocumentType qifDocument)
        {
            var qifSerializer = new XmlSerializer(typeof(QIFDocumentType));
            using (var writer = new StreamWriter(fileName))
            {
                qifSerializer.Serialize(writer, qifDocument);
            }
        }

        /// <summary>
        /// Builds the reference from a measurement to a design item. Internally the item id goes in
        /// Value. In external mode it goes in xId with xIdSpecified set, and Value is 1. That 1
        /// matches the id the external-document entry receives when a new external file is built,
        /// because qifId starts at 1 there.
        /// </summary>
        private QIFReferenceType createQifReferenceType(bool isExternalReferences, uint id)
        {
            // Setting xIdSpecified is what makes XmlSerializer emit the xId attribute. Without it
            // the external id would be dropped from the output.
            return !isExternalReferences ? new QIFReferenceType { Value = id } : new QIFReferenceType { xId = id, Value = 1, xIdSpecified = true };
        }

        /// <summary>
        /// Builds one feature measurement for each measured feature whose ID matches a feature item
        /// in the given document. The QIF type is chosen by the item's class, and the measured
        /// fields are copied into the matching slots. Features with no matching item, or of an
        /// unhandled class, are skipped and consume no id.
        /// </summary>
        private FeatureMeasurementsType createFeatureMeasurements(QIFDocumentType qifDocument, MeasuredDataSet measuredDataSet, bool isExternalReferences)
        {
            List<FeatureMeasurementBaseType> featMeasList = new List<FeatureMeasurementBaseType>();
            // Output order follows the JSON order. The characteristic and point-set steps later
            // look up measurements by their design reference, so the order itself is not relied
            // on.
            foreach (var feat in measuredDataSet.Features)
            {
                // IDs are compared as decimal strings of the item's uint id. A JSON ID of "17"
                // matches item 17, but "017" or " 17" matches nothing and the feature is silently
                // skipped.
                if (qifDocument.Features.FeatureItems.FeatureItem.Any(f => f.id.ToString() == feat.ID))
                {
                    var featItem = qifDocument.Features.FeatureItems.FeatureItem.First(f => f.id.ToString() == feat.ID);

                    // The first type test that succeeds decides the measurement type. A new branch
                    // therefore has to be placed with that in mind if item classes share a base.
                    if (featItem is CircleFeatureItemType)
                    {
                        // Location takes X Y Z and Normal takes I J K as space-separated text
                        // built by string interpolation, which uses the current culture's number
                        // format. Each optional Max, Min or Form value becomes an element only
                        // when present. Converting a double to decimal throws OverflowException
                        // for NaN, infinity or out-of-range values.
                        var result = new CircleFeatureMeasurementType
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is CircularArcFeatureItemType)
                    {
                        // An arc stores radii, so every diameter is halved. Example: D 10.0 gives
                        // Radius 5.0, and DiameterMax 10.2 gives RadiusMax 5.1. The halving is
                        // done on the nullable value, so a missing DiameterMax stays missing.
                        var result = new CircularArcFeatureMeasurementType
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            Radius = new MeasuredLinearValueType() { Value = (decimal)(feat.MeasuredValue.D / 2) },
                            RadiusMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)(feat.MeasuredValue.DiameterMax / 2).Value },
                            RadiusMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)(feat.MeasuredValue.DiameterMin / 2).Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is EllipseFeatureItemType)
                    {
                        // The same I J K vector fills both the axis direction and the normal. The
                        // data set supplies only one vector for ellipses. Major and minor
                        // diameters are optional.
                        var result = new EllipseFeatureMeasurementType
                        {
                            Axis = new MeasuredAxisType()
                            {
                                AxisPoint = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                                Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            MajorDiameter = (feat.MeasuredValue.MajorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MajorDiameter.Value },
                            MinorDiameter = (feat.MeasuredValue.MinorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MinorDiameter.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is EllipticalArcFeatureItemType)
                    {
                        // Filled exactly like the ellipse branch, with the same single vector used
                        // twice.
                        var result = new EllipticalArcFeatureMeasurementType
                        {
                            Axis = new MeasuredAxisType()
                            {
                                AxisPoint = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                                Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            MajorDiameter = (feat.MeasuredValue.MajorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MajorDiameter.Value },
                            MinorDiameter = (feat.MeasuredValue.MinorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MinorDiameter.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is ElongatedCircleFeatureItemType)
                    {
                        // Only the normal is recorded for this type. Location and size values in
                        // the data are not copied.
                        var result = new ElongatedCircleFeatureMeasurementType
                        {
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is LineFeatureItemType)
                    {
                        // A line uses both vectors from the data. I J K fills Normal and I1 J1 K1
                        // fills Direction. Length is written only when present.
                        var result = new LineFeatureMeasurementType
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I1} {feat.MeasuredValue.J1} {feat.MeasuredValue.K1}" },
                            Length = (feat.MeasuredValue.Length is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Length.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is OppositeAngledLinesFeatureItemType)
                    {
                        // Only the I J K normal is copied for this two-line type.
                        var result = new OppositeAngledLinesFeatureMeasurementType
                        {
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is OppositeParallelLinesFeatureItemType)
                    {
                        // As for the angled-lines branch, only the normal is copied.
                        var result = new OppositeParallelLinesFeatureMeasurementType
                        {
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is OtherCurveFeatureItemType)
                    {
                        // An empty measurement is still emitted, so the feature gets an id, a name
                        // and a reference even though no values are recorded.
                        var result = new OtherCurveFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is PointDefinedCurveFeatureItemType)
                    {
                        // Another empty measurement, which carries only the common fields set
                        // after the type tests.
                        var result = new PointDefinedCurveFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is OtherShapeFeatureItemType)
                    {
                        // Empty measurement as well, carrying only the common fields.
                        var result = new OtherShapeFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is PointFeatureItemType)
                    {
                        // A point gets location and normal, and no size values.
                        var result = new PointFeatureMeasurementType
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is EdgePointFeatureItemType)
                    {
                        // An edge point also records the second vector, I1 J1 K1, as
                        // AdjacentNormal.
                        var result = new EdgePointFeatureMeasurementType
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            AdjacentNormal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I1} {feat.MeasuredValue.J1} {feat.MeasuredValue.K1}" }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is ThreadedFeatureItemType)
                    {
                        // Threaded features get an empty measurement.
                        var result = new ThreadedFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is ConeFeatureItemType)
                    {
                        // The angle is written through the Item and ItemElementName pair, which
                        // XmlSerializer uses to pick which element name to emit. ItemElementName
                        // is set to FullAngle even when Angle is missing and Item is null.
                        var result = new ConeFeatureMeasurementType()
                        {
                            Axis = new MeasuredAxisType()
                            {
                                AxisPoint = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                                Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value },
                            Item = (feat.MeasuredValue.Angle is null) ? null : new MeasuredAngularValueType() { Value = (decimal)feat.MeasuredValue.Angle.Value },
                            ItemElementName = ItemChoiceType10.FullAngle
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is ConicalSegmentFeatureItemType)
                    {
                        // Same layout as the cone branch. It uses the choice enum generated for
                        // this type, ItemChoiceType11, which cannot be swapped for the cone's
                        // ItemChoiceType10.
                        var result = new ConicalSegmentFeatureMeasurementType()
                        {
                            Axis = new MeasuredAxisType()
                            {
                                AxisPoint = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                                Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value },
                            Item = (feat.MeasuredValue.Angle is null) ? null : new MeasuredAngularValueType() { Value = (decimal)feat.MeasuredValue.Angle.Value },
                            ItemElementName = ItemChoiceType11.FullAngle
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is CylinderFeatureItemType)
                    {
                        // A cylinder adds an optional Length to the axis, diameter and form values
                        // used for cones.
                        var result = new CylinderFeatureMeasurementType()
                        {
                            Axis = new MeasuredAxisType()
                            {
                                AxisPoint = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                                Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value },
                            Length = (feat.MeasuredValue.Length is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Length.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is CylindricalSegmentFeatureItemType)
                    {
                        // Filled exactly like the cylinder branch.
                        var result = new CylindricalSegmentFeatureMeasurementType()
                        {
                            Axis = new MeasuredAxisType()
                            {
                                AxisPoint = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                                Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value },
                            Length = (feat.MeasuredValue.Length is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Length.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is ElongatedCylinderFeatureItemType)
                    {
                        // No axis is written here, only diameter values, form and length.
                        var result = new ElongatedCylinderFeatureMeasurementType()
                        {
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value },
                            Length = (feat.MeasuredValue.Length is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Length.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is ExtrudedCrossSectionFeatureItemType)
                    {
                        // Only the second vector, I1 J1 K1, is used, as the extrusion direction,
                        // together with optional length and form.
                        var result = new ExtrudedCrossSectionFeatureMeasurementType()
                        {
                            Direction = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I1} {feat.MeasuredValue.J1} {feat.MeasuredValue.K1}" },
                            Length = (feat.MeasuredValue.Length is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Length.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is OppositeAngledPlanesFeatureItemType)
                    {
                        // Empty measurement, common fields only.
                        var result = new OppositeAngledPlanesFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is OppositeParallelPlanesFeatureItemType)
                    {
                        // Empty measurement, common fields only.
                        var result = new OppositeParallelPlanesFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is OtherSurfaceFeatureItemType)
                    {
                        // Empty measurement, common fields only.
                        var result = new OtherSurfaceFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is PlaneFeatureItemType)
                    {
                        // A plane records location, normal and an optional form value.
                        var result = new PlaneFeatureMeasurementType
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Normal = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is PointDefinedSurfaceFeatureItemType)
                    {
                        // Empty measurement, common fields only.
                        var result = new PointDefinedSurfaceFeatureMeasurementType();
                        featMeasList.Add(result);
                    }
                    else if (featItem is SphereFeatureItemType)
                    {
                        // A sphere records location and diameters but no vector.
                        var result = new SphereFeatureMeasurementType()
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is SphericalSegmentFeatureItemType)
                    {
                        // Filled exactly like the sphere branch.
                        var result = new SphericalSegmentFeatureMeasurementType()
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            Diameter = new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.D },
                            DiameterMax = (feat.MeasuredValue.DiameterMax is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMax.Value },
                            DiameterMin = (feat.MeasuredValue.DiameterMin is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.DiameterMin.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is SurfaceOfRevolutionFeatureItemType)
                    {
                        // Only optional length and form are copied.
                        var result = new SurfaceOfRevolutionFeatureMeasurementType()
                        {
                            Length = (feat.MeasuredValue.Length is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Length.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is ToroidalSegmentFeatureItemType)
                    {
                        // A toroidal segment records location and the optional major and minor
                        // diameters, but no vector.
                        var result = new ToroidalSegmentFeatureMeasurementType()
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            MajorDiameter = (feat.MeasuredValue.MajorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MajorDiameter.Value },
                            MinorDiameter = (feat.MeasuredValue.MinorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MinorDiameter.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else if (featItem is TorusFeatureItemType)
                    {
                        // For a torus the I J K vector goes into AxisVector, not Normal.
                        var result = new TorusFeatureMeasurementType()
                        {
                            Location = new MeasuredPointType() { Text = $"{feat.MeasuredValue.X} {feat.MeasuredValue.Y} {feat.MeasuredValue.Z}" },
                            AxisVector = new MeasuredUnitVectorType() { Text = $"{feat.MeasuredValue.I} {feat.MeasuredValue.J} {feat.MeasuredValue.K}" },
                            MajorDiameter = (feat.MeasuredValue.MajorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MajorDiameter.Value },
                            MinorDiameter = (feat.MeasuredValue.MinorDiameter is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.MinorDiameter.Value },
                            Form = (feat.MeasuredValue.Form is null) ? null : new MeasuredLinearValueType() { Value = (decimal)feat.MeasuredValue.Form.Value }
                        };
                        featMeasList.Add(result);
                    }
                    else { continue; }

                    // Last() is the measurement added by the branch just taken. Unhandled classes
                    // reach the continue beforehand and consume no id. Example: with qifId 41 and
                    // three matched features, the ids are 41, 42 and 43, and qifId ends at 44.
                    featMeasList.Last().id = qifId++;
                    // The name joins the JSON name and ID. Name "Hole1" with ID "17" gives
                    // "Hole1(17)". An empty or missing name leaves FeatureName null, so no element
                    // is written.
                    featMeasList.Last().FeatureName = string.IsNullOrEmpty(feat.Name) ? null : feat.Name + "(" + feat.ID + ")";
                    // This reference is what the characteristic and point-set steps later search
                    // on: Value for internal references, xId for external ones.
                    featMeasList.Last().FeatureItemId = createQifReferenceType(isExternalReferences, featItem.id);
                }
            }
            // The list is copied into the fixed array the serializer model needs. With no matches
            // the array is empty rather than null, so the later Any and All calls on it still
            // work.
            var featureMeasurements = new FeatureMeasurementsType();

            featureMeasurements.FeatureMeasurement = new FeatureMeasurementBaseType[featMeasList.Count];

            for (int i = 0; i < featMeasList.Count; i++)
            {
                featureMeasurements.FeatureMeasurement[i] = featMeasList[i];
            }

            // n must equal the array length so the count attribute agrees with the elements.
            featureMeasurements.n = (uint)featMeasList.Count;
            return featureMeasurements;
        }

        /// <summary>
        /// Builds one characteristic measurement for each JSON characteristic whose ID matches a
        /// characteristic item in the document. It links each measurement to the feature
        /// measurements made just before. It must therefore run after createFeatureMeasurements, on
        /// that method's result and with the same reference mode.
        /// </summary>
        private MeasuredCharacteristicsType createCharacteristicMeasurements(QIFDocumentType qifDocument, MeasuredDataSet measuredDataSet, FeatureMeasurementsType featMeasurements, bool isExternalReferences)
        {
            var charMeasList = new List<CharacteristicMeasurementBaseType>();
            // Characteristics follow JSON order. A characteristic without a matching item, or of
            // an unhandled class, is skipped and consumes no id.
            foreach (var characteristic in measuredDataSet.Characteristics)
            {
                // Matching uses the same decimal-string comparison as for features, so the JSON ID
                // must be the plain number.
                if (qifDocument.Characteristics.CharacteristicItems.CharacteristicItem.Any(f => f.id.ToString() == characteristic.ID))
                {
                    var characteristicItem = qifDocument.Characteristics.CharacteristicItems.CharacteristicItem.First(c => c.id.ToString() == characteristic.ID);

                    CharacteristicMeasurementBaseType charMeasurement;

                    // Angle-type characteristics use angular value types. All the size and
                    // tolerance types further down use linear value types. Value is always
                    // written, while Max and Min are written only when present.
                    if (characteristicItem is AngleBetweenCharacteristicItemType)
                    {
                        charMeasurement = new AngleBetweenCharacteristicMeasurementType()
                        {
                            Value = new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is AngleFromCharacteristicItemType)
                    {
                        // Angular values like the previous branch.
                        charMeasurement = new AngleFromCharacteristicMeasurementType()
                        {
                            Value = new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is AngleCharacteristicItemType)
                    {
                        // Angular values; the branch order decides which class is tested first.
                        charMeasurement = new AngleCharacteristicMeasurementType()
                        {
                            Value = new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is AngularCoordinateCharacteristicItemType)
                    {
                        // Last of the angular-valued types. Every branch after this one writes
                        // linear values.
                        charMeasurement = new AngularCoordinateCharacteristicMeasurementType()
                        {
                            Value = new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredAngularValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is LinearCoordinateCharacteristicItemType)
                    {
                        // From here on each value is wrapped in MeasuredLinearValueType, cast from
                        // the JSON number to decimal.
                        charMeasurement = new LinearCoordinateCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is ChordCharacteristicItemType)
                    {
                        charMeasurement = new ChordCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is ConicalTaperCharacteristicItemType)
                    {
                        charMeasurement = new ConicalTaperCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is CurveLengthCharacteristicItemType)
                    {
                        charMeasurement = new CurveLengthCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is DepthCharacteristicItemType)
                    {
                        charMeasurement = new DepthCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is DiameterCharacteristicItemType)
                    {
                        // A diameter characteristic copies the number as given. Unlike the arc
                        // feature branch, no halving or doubling takes place anywhere in the
                        // characteristic branches.
                        charMeasurement = new DiameterCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is DistanceBetweenCharacteristicItemType)
                    {
                        charMeasurement = new DistanceBetweenCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is DistanceFromCharacteristicItemType)
                    {
                        charMeasurement = new DistanceFromCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is FlatTaperCharacteristicItemType)
                    {
                        charMeasurement = new FlatTaperCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is HeightCharacteristicItemType)
                    {
                        charMeasurement = new HeightCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is LengthCharacteristicItemType)
                    {
                        charMeasurement = new LengthCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is RadiusCharacteristicItemType)
                    {
                        // The radius value is copied unchanged. The JSON is expected to hold a
                        // radius here, not a diameter.
                        charMeasurement = new RadiusCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is SphericalDiameterCharacteristicItemType)
                    {
                        charMeasurement = new SphericalDiameterCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is SphericalRadiusCharacteristicItemType)
                    {
                        charMeasurement = new SphericalRadiusCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is SquareCharacteristicItemType)
                    {
                        charMeasurement = new SquareCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is ThicknessCharacteristicItemType)
                    {
                        charMeasurement = new ThicknessCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is WidthCharacteristicItemType)
                    {
                        charMeasurement = new WidthCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is CircularityCharacteristicItemType)
                    {
                        // Form characteristics such as this one use the same three linear fields
                        // as the size ones.
                        charMeasurement = new CircularityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is ConicityCharacteristicItemType)
                    {
                        charMeasurement = new ConicityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is CylindricityCharacteristicItemType)
                    {
                        charMeasurement = new CylindricityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is EllipticityCharacteristicItemType)
                    {
                        charMeasurement = new EllipticityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is FlatnessCharacteristicItemType)
                    {
                        charMeasurement = new FlatnessCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is OtherFormCharacteristicItemType)
                    {
                        charMeasurement = new OtherFormCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is SphericityCharacteristicItemType)
                    {
                        charMeasurement = new SphericityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is StraightnessCharacteristicItemType)
                    {
                        charMeasurement = new StraightnessCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is ToroidicityCharacteristicItemType)
                    {
                        charMeasurement = new ToroidicityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is CoaxialityCharacteristicItemType)
                    {
                        // Location tolerances start here and keep the same Value, Max and Min
                        // layout.
                        charMeasurement = new CoaxialityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is ConcentricityCharacteristicItemType)
                    {
                        charMeasurement = new ConcentricityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is PositionCharacteristicItemType)
                    {
                        // Position is one of the four types that also carry an optional Bonus
                        // value from the JSON.
                        charMeasurement = new PositionCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue },
                            Bonus = (characteristic.MeasuredValue.Bonus is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Bonus }
                        };
                    }
                    else if (characteristicItem is SymmetryCharacteristicItemType)
                    {
                        // Symmetry has no Bonus field even though it sits among the tolerance
                        // types that do.
                        charMeasurement = new SymmetryCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is AngularityCharacteristicItemType)
                    {
                        // Angularity carries a Bonus and uses linear value types, like the other
                        // orientation tolerances.
                        charMeasurement = new AngularityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue },
                            Bonus = (characteristic.MeasuredValue.Bonus is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Bonus }
                        };
                    }
                    else if (characteristicItem is ParallelismCharacteristicItemType)
                    {
                        // Orientation tolerance with optional Bonus.
                        charMeasurement = new ParallelismCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue },
                            Bonus = (characteristic.MeasuredValue.Bonus is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Bonus }
                        };
                    }
                    else if (characteristicItem is PerpendicularityCharacteristicItemType)
                    {
                        // Last of the four Bonus-carrying types.
                        charMeasurement = new PerpendicularityCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue },
                            Bonus = (characteristic.MeasuredValue.Bonus is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Bonus }
                        };
                    }
                    else if (characteristicItem is LineProfileCharacteristicItemType)
                    {
                        // Profile types record Value, Max and Min only.
                        charMeasurement = new LineProfileCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is PointProfileCharacteristicItemType)
                    {
                        charMeasurement = new PointProfileCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is SurfaceProfileCharacteristicItemType)
                    {
                        charMeasurement = new SurfaceProfileCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is SurfaceProfileNonUniformCharacteristicItemType)
                    {
                        charMeasurement = new SurfaceProfileNonUniformCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is CircularRunoutCharacteristicItemType)
                    {
                        // Runout types record Value, Max and Min only.
                        charMeasurement = new CircularRunoutCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else if (characteristicItem is TotalRunoutCharacteristicItemType)
                    {
                        charMeasurement = new TotalRunoutCharacteristicMeasurementType()
                        {
                            Value = new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.Value },
                            MaxValue = (characteristic.MeasuredValue.MaxValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MaxValue },
                            MinValue = (characteristic.MeasuredValue.MinValue is null) ? null : new MeasuredLinearValueType() { Value = (decimal)characteristic.MeasuredValue.MinValue }
                        };
                    }
                    else { continue; }

                    // The id is taken only after a branch matched, so skipped characteristics
                    // leave no gaps. Characteristic ids continue from where the feature ids
                    // stopped.
                    charMeasurement.id = qifId++;
                    // Points at the characteristic item in the same way feature measurements point
                    // at feature items. In external mode the item id goes in xId.
                    charMeasurement.CharacteristicItemId = createQifReferenceType(isExternalReferences, characteristicItem.id);
                    // Status is always written, even when the JSON has no status.
                    charMeasurement.Status = new CharacteristicStatusType();
                    // Only the exact upper-case strings count. "pass", an empty string or a
                    // missing status all become UNDEFINED, because a null string falls to the
                    // default case.
                    switch (characteristic.MeasuredValue.Status)
                    {
                        case "PASS":
                            charMeasurement.Status.Item = CharacteristicStatusEnumType.PASS;
                            break;
                        case "FAIL":
                            charMeasurement.Status.Item = CharacteristicStatusEnumType.FAIL;
                            break;
                        default:
                            charMeasurement.Status.Item = CharacteristicStatusEnumType.UNDEFINED;
                            break;
                    }

                    // The reference array is sized to the characteristic item's own feature list,
                    // so entries stay in the same positions as in the design.
                    var featItemIds = new ArrayReferenceType();
                    featItemIds.n = (uint)characteristicItem.FeatureItemIds.Id.Length;
                    featItemIds.Id = new QIFReferenceType[characteristicItem.FeatureItemIds.Id.Length];
                    int index = 0;
                    bool idMissing = false;
                    // Each referenced design feature is mapped to the id of its feature
                    // measurement in this result. Example: an item referencing features 5 and 7,
                    // measured as 41 and 42, gives Id [41, 42] with n 2.
                    foreach (var featItemId in characteristicItem.FeatureItemIds.Id)
                    {
                        //check if feature item id exists in measured features
                        if (!isExternalReferences ? !featMeasurements.FeatureMeasurement.Any(featMeas => featMeas.FeatureItemId.Value == featItemId.Value) : !featMeasurements.FeatureMeasurement.Any(featMeas => featMeas.FeatureItemId.xId == featItemId.Value))
                        {
                            // A feature that was not measured leaves its slot null, while index
                            // still advances so later entries keep their positions.
                            idMissing = true;
                            index++;
                        }
                        else
                        {
                            // In external mode the design id sits in xId, internally in Value. If
                            // one feature was measured more than once, the first measurement is
                            // used.
                            var measuredFeat = !isExternalReferences ? featMeasurements.FeatureMeasurement.First(featMeas => featMeas.FeatureItemId.Value == featItemId.Value) : featMeasurements.FeatureMeasurement.First(featMeas => featMeas.FeatureItemId.xId == featItemId.Value);
                            // This reference uses Value only, in both modes, because the feature
                            // measurement lives in the result document itself.
                            featItemIds.Id[index++] = new QIFReferenceType { Value = measuredFeat.id };
                        }
                    }

                    // All or nothing: if any referenced feature is missing, the measurement
                    // carries no feature measurement ids at all, rather than a list with null
                    // holes.
                    if (!idMissing) charMeasurement.FeatureMeasurementIds = featItemIds;

                    // Only fully built measurements reach the list, since every skip path
                    // continues before this point.
                    charMeasList.Add(charMeasurement);

                }
            }

            // n is set from the same count that sizes the array, so the count attribute and the
            // element count agree.
            var measChar = new MeasuredCharacteristicsType()
            {
                CharacteristicMeasurements = new CharacteristicMeasurementsType()
                {
                    n = (uint)charMeasList.Count,
                    CharacteristicMeasurement = new CharacteristicMeasurementBaseType[charMeasList.Count]
                }
            };

            // The list is copied into the array the serializer model expects. An empty list yields
            // an empty array, and the inspection status then comes out as PASS.
            for (int i = 0; i < charMeasList.Count; i++)
            {
                measChar.CharacteristicMeasurements.CharacteristicMeasurement[i] = charMeasList[i];
            }

            return measChar;
        }

        /// <summary>
        /// Creates a nominal point set for each JSON point set whose feature was measured. Each
        /// point gets its own id, and the method records each feature's point ids in
        /// featureIdToNominalPointSetIdMapping for createMeasuredPointSets to read.
        /// </summary>
        private NominalPointSetListType createNominalPointSets(MeasuredDataSet measuredDataSet, FeatureMeasurementsType measFeatures, bool isExternalReferences)
        {
            var result = new NominalPointSetListType();
            // The mapping is cleared first, so only point sets from this call are visible to the
            // measured-set step.
            featureIdToNominalPointSetIdMapping.Clear();
            // With no point sets the list object is returned empty and the mapping stays empty.
            if (measuredDataSet.PointSets is null) return result;
            // The array is sized for every JSON point set. Skipped sets leave trailing null slots,
            // and n is lowered to the real count at the end.
            result.n = (uint)measuredDataSet.PointSets.Count;
            result.NominalPointSet = new PointSetNominalType[result.n];
            var i = 0;
            foreach (var pointSet in measuredDataSet.PointSets)
            {
                // A point set is skipped when no feature measurement refers to its FeatureID.
                // Internal references compare Value and external ones compare xId, each as a
                // decimal string.
                if (measFeatures.FeatureMeasurement.All(item => (!isExternalReferences ? item.FeatureItemId.Value.ToString() != pointSet.FeatureID : item.FeatureItemId.xId.ToString() != pointSet.FeatureID))) continue;

                // The set takes its id before its points do, so the ids run in order: the set,
                // then each point in turn.
                result.NominalPointSet[i] = new PointSetNominalType()
                {
                    id = qifId++,
                    n = (uint)pointSet.NominalPoints.Count,
                    MeasurePoint = new MeasurePointNominalType[pointSet.NominalPoints.Count]
                };

                var j = 0;
                // Each JSON point is a numeric array. Indices 0 to 2 are the position, 3 to 5 the
                // normal, and the points must hold at least six values.
                foreach (var pt in pointSet.NominalPoints)
                {
                    // Example: with qifId 50 and three points, the set gets 50, the points get 51,
                    // 52 and 53, and qifId ends at 54.
                    result.NominalPointSet[i].MeasurePoint[j++] = new MeasurePointNominalType()
                    {
                        id = qifId++,
                        Point = new PointType() { Text = $"{pt[0]} {pt[1]} {pt[2]}" },
                        Normal = new UnitVectorType() { Text = $"{pt[3]} {pt[4]} {pt[5]}" }
                    };
                }
                // The mapping value starts with a newline and ends each id with one; the ids from
                // the example give "\n51\n52\n53\n". Dictionary.Add throws on a second point set
                // with the same FeatureID.
                featureIdToNominalPointSetIdMapping.Add(pointSet.FeatureID, result.NominalPointSet[i].MeasurePoint.Aggregate("\n", (current, measPoint) => current + $"{measPoint.id}\n"));
                i++;
            }
            // n now counts only the sets actually filled.
            result.n = (uint)i;
            return result;
        }


        /// <summary>
        /// Creates a measured point set for each JSON point set whose feature was measured. It
        /// stores the coordinates and normals as text blocks and links each set to the nominal ids
        /// recorded earlier. featureIdToNominalPointSetIdMapping must already hold every FeatureID
        /// that passes the filter.
        /// </summary>
        private MeasuredPointSetsType createMeasuredPointSets(MeasuredDataSet measuredDataSet, FeatureMeasurementsType measFeatures, bool isExternalReferences)
        {
            var result = new MeasuredPointSetsType();
            // Cleared so the links added afterwards see only sets created in this call.
            featureIdToMeasuredPointSetIdMapping.Clear();
            // With no point sets the object is returned empty and the mapping stays empty.
            if (measuredDataSet.PointSets is null) return result;
            result.n = (uint)measuredDataSet.PointSets.Count;
            // As with the nominal sets, the array is sized for every JSON set and n is lowered to
            // the count actually filled.
            result.MeasuredPointSet = new MeasuredPointSetType[result.n];
            var i = 0;
            foreach (var measPointSet in measuredDataSet.PointSets)
            {
                // The same filter as for nominal sets, so both steps keep the same point sets in
                // the same order.
                if (measFeatures.FeatureMeasurement.All(item => (!isExternalReferences ? item.FeatureItemId.Value.ToString() != measPointSet.FeatureID : item.FeatureItemId.xId.ToString() != measPointSet.FeatureID))) continue;

                // count is the number of measured points. The nominal reference below reuses it as
                // its own n.
                result.MeasuredPointSet[i] = new MeasuredPointSetType()
                {
                    id = qifId++,
                    count = (uint)measPointSet.MeasuredPoints.Count
                };

                // Lets the builders attach this set's id to the feature's measurement afterwards.
                // A duplicate FeatureID makes Add throw.
                featureIdToMeasuredPointSetIdMapping.Add(measPointSet.FeatureID, result.MeasuredPointSet[i].id);
                // Positions are joined into one text block, starting with a newline and ending
                // each point with one. Points (1, 2, 3) and (4, 5, 6) give "\n1 2 3\n4 5 6\n".
                result.MeasuredPointSet[i].Item1 = measPointSet.MeasuredPoints.Aggregate("\n", (current, pt) => current + $"{pt[0]} {pt[1]} {pt[2]}\n");
                // Normals come from indices 3 to 5 and are laid out in the same block format.
                result.MeasuredPointSet[i].Item2 = measPointSet.MeasuredPoints.Aggregate("\n", (current, pt) => current + $"{pt[3]} {pt[4]} {pt[5]}\n");
                // The element name and value form one choice pair, so Compensated is written as
                // false.
                result.MeasuredPointSet[i].Item3ElementName = Item3ChoiceType.Compensated;
                result.MeasuredPointSet[i].Item3 = false;
                // The seventh value of the first point is converted to decimal. The set must
                // therefore hold at least one point with seven values, or indexing throws.
                result.MeasuredPointSet[i].Item4 = Convert.ToDecimal(measPointSet.MeasuredPoints[0][6]);

                // The nominal id text for this feature comes either from createNominalPointSets or
                // from the rebuild done for an existing file. A FeatureID that is not in the
                // mapping makes the indexer throw KeyNotFoundException.
                var nominalPointSetId = featureIdToNominalPointSetIdMapping[measPointSet.FeatureID];
                // The whole newline-separated id text is one Ids item, and n is set to the
                // measured point count.
                result.MeasuredPointSet[i].Item7 = new ListQIFReferenceFullType()
                {
                    n = result.MeasuredPointSet[i].count,
                    ItemsElementName = new[] { ItemsChoiceType19.Ids },
                    Items = new object[] { nominalPointSetId }
                };

                // Every measured set built in one call carries its own UTC timestamp, taken when
                // that set was created.
                result.MeasuredPointSet[i].Item8 = DateTime.UtcNow;

                i++;
            }
            // n counts only the filled sets.
            result.n = (uint)i;
            return result;
        }

        /// <summary>
        /// Rebuilds the feature-to-nominal-ids mapping from a result document that already has
        /// results. For each measured point set, it finds the shape feature measurement that
        /// references it and takes the nominal id text stored in that set's Item7. Only the first
        /// results entry is searched. In documents produced by this class, that is the entry
        /// written together with the nominal point sets.
        /// </summary>
        private Dictionary<string, string> createFeatureIdToMeasurePointNominalIdsMapping(QIFDocumentType qifDocument)
        {
            //this function is used for creating the featureIdToNominalPointSetIdMapping when we already have a nominalPointSet in our QIFDocument
            var result = new Dictionary<string, string>();
            // Returns an empty mapping when there are no results or no measured point sets. Any
            // later lookup of a FeatureID then throws in createMeasuredPointSets.
            if (qifDocument.Results.MeasurementResultsSet is null || qifDocument.Results.MeasurementResultsSet.n == 0 ||
                qifDocument.Results.MeasurementResultsSet.MeasurementResults[0].MeasuredPointSets is null ||
                qifDocument.Results.MeasurementResultsSet.MeasurementResults[0].MeasuredPointSets.n == 0) return result;

            // Each measured set is matched against every feature measurement of the first results
            // entry.
            foreach (var measPointSet in qifDocument.Results.MeasurementResultsSet.MeasurementResults[0].MeasuredPointSets.MeasuredPointSet)
            {
                var measPointSetId = measPointSet.id;
                //find FeatureMeasurement that has measPointSetId as their measuredPointSetId
                foreach (var featMeas in qifDocument.Results.MeasurementResultsSet.MeasurementResults[0].MeasuredFeatures.FeatureMeasurement)
                {
                    // A feature measurement belongs to this measured set when its point list
                    // points at it; features that are not shape measurements or have no point list
                    // are skipped.
                    if (featMeas is ShapeFeatureMeasurementBaseType featMeasShape && featMeasShape.PointList?.PointSetId != null && featMeasShape.PointList.PointSetId.Any(item => item.Value == measPointSetId))
                    {
                        // The first point-list entry is used. This writer always creates point
                        // lists with exactly one entry.
                        var measuredPointSetId = featMeasShape.PointList.PointSetId[0].Value;
                        var measuredPointSet = qifDocument.Results.MeasurementResultsSet.MeasurementResults[0].MeasuredPointSets.MeasuredPointSet.First(item => item.id == measuredPointSetId);
                        // The key is the feature's design id, from FeatureItemId.xId for external
                        // references or FeatureItemId.Value otherwise, and the value is the nominal
                        // id list stored on the measured set, the same form createNominalPointSets
                        // produced.
                        var featureDesignId = featMeasShape.FeatureItemId.xIdSpecified ? featMeasShape.FeatureItemId.xId : featMeasShape.FeatureItemId.Value;
                        // The stored Item7 is cast back to the list type written by
                        // createMeasuredPointSets, and its single item is the id text. Two
                        // measurements of the same feature would make Add throw on the duplicate
                        // key.
                        result.Add(featureDesignId.ToString(), ((ListQIFReferenceFullType)measuredPointSet.Item7).Items[0].ToString());
                    }
                }
            }
            // Keys have the same decimal-string form as the JSON FeatureID, so
            // createMeasuredPointSets can look them up directly.
            return result;
        }

        /// <summary>
        /// Builds a self-contained result. For a new file the model document itself becomes the
        /// result and receives one results entry. With an existing result, its features are reused
        /// and one more results entry is appended. All references are internal. removeProduct drops
        /// the Product section at the end.
        /// </summary>
        private QIFDocumentType createResultFileWithSelfContained(string qifMbdFile, MeasuredDataSet measuredDataSet, QIFDocumentType existingQifResultDocument, bool removeProduct = false)
        {
            //read mbd file
            var qifDocument = readQifDocument(qifMbdFile);
            // The model's id is saved before the document may be re-labelled, because the version
            // history of a new file has to point back to it.
            var qpId = qifDocument.QPId;

            //make measurementResults NULL
            qifDocument.Results = null;


            //init resultFile with existing one, if we already have one we need to append a new measurementReults to it.
            var resultFile = existingQifResultDocument ?? qifDocument;

            // Ids continue after the highest id already in the target document, so new elements
            // never collide with existing ones.
            qifId = resultFile.idMax + 1;

            //generate Id that will be used for this measurement
            resultFile.QPId = Guid.NewGuid().ToString();

            // Only a new file gets a version history linking it to the model document. An existing
            // result keeps whatever history it has.
            if (existingQifResultDocument == null)
            {
                resultFile.VersionHistory = new VersionHistoryType()
                {
                    n = 1,
                    EarlierVersion = new[] { new VersionReferenceType { QPIdReference = qpId } }
                };
            }

            // Each write stamps a fresh UTC creation time, replacing any earlier one.
            resultFile.Version = new VersionBaseType() { TimeCreated = DateTime.Now.ToUniversalTime(), TimeCreatedSpecified = true };
            // A header is built from the model's application fields when the target has none.
            // Otherwise only the add-on organization and name are refreshed from the JSON.
            if (resultFile.Header is null)
            {
                resultFile.Header = new QIFDocumentHeaderType() { Application = new ApplicationType() { Name = qifDocument.Header.Application.Name, Organization = qifDocument.Header.Application.Organization, AddonOrganization = measuredDataSet.Organization, AddonName = measuredDataSet.ProductName } };
            }
            else
            {
                // When appending, the add-on fields are overwritten, so they always reflect the
                // latest data set.
                resultFile.Header.Application.AddonOrganization = measuredDataSet.Organization;
                resultFile.Header.Application.AddonName = measuredDataSet.ProductName;
            }

            // Features and characteristics are matched against the target document. For an
            // existing result, these are the design items copied into it when it was first
            // written.
            var measuredFeatures = createFeatureMeasurements(resultFile, measuredDataSet, false);
            var measurCharac = createCharacteristicMeasurements(resultFile, measuredDataSet, measuredFeatures, false);

            NominalPointSetListType nominalPointSetList = null;
            MeasuredPointSetsType measuredPointSetList = null;

            //measure points
            featureIdToMeasuredPointSetIdMapping = new Dictionary<string, uint>();
            // Both mappings are replaced before the point-set step, so nothing from an earlier
            // call on this instance can leak into the links.
            featureIdToNominalPointSetIdMapping = new Dictionary<string, string>();
            // Point sets are built only when enabled and when the JSON holds at least one set.
            // Otherwise MeasuredPointSets stays null and features get no point lists.
            if (PointSetsEnabled && measuredDataSet.PointSets != null && measuredDataSet.PointSets.Count > 0)
            {
                // A new file gets freshly built nominal sets. An existing file keeps its nominal
                // sets, and only the id mapping is recovered from its first results entry.
                if (existingQifResultDocument == null)
                    nominalPointSetList = createNominalPointSets(measuredDataSet, measuredFeatures, false);
                else
                {
                    nominalPointSetList = existingQifResultDocument.Features.NominalPointSets;
                    featureIdToNominalPointSetIdMapping = createFeatureIdToMeasurePointNominalIdsMapping(resultFile);
                }

                // This must run after the nominal branch above, because it reads the nominal id
                // mapping for every kept point set.
                measuredPointSetList = createMeasuredPointSets(measuredDataSet, measuredFeatures, false);

                // Links each kept point set to its feature measurement. Because both steps use the
                // same filter, every FeatureID reaching the lookup below has an entry in the
                // measured-set mapping.
                foreach (var pointSet in measuredDataSet.PointSets)
                {
                    // The references are internal here, so matching uses Value.
                    if (measuredFeatures.FeatureMeasurement.All(item => item.FeatureItemId.Value.ToString() != pointSet.FeatureID)) continue;
                    var measFeat = measuredFeatures.FeatureMeasurement.First(item => item.FeatureItemId.Value.ToString() == pointSet.FeatureID);
                    // Only shape feature measurements have a point list. For other kinds the
                    // measured set is still written, just not linked.
                    if (!(measFeat is ShapeFeatureMeasurementBaseType shapeMeasFeat)) continue;
                    // Exactly one point-set reference is created, which is the layout the mapping
                    // rebuild expects when this file is appended to later.
                    shapeMeasFeat.PointList = new PointListType { n = 1, PointSetId = new PointSetReferenceBaseType[1] };

                    // The feature's measurement now points at the whole measured set created for
                    // it.
                    shapeMeasFeat.PointList.PointSetId[0] = new PointSetReferenceWholeType { Value = featureIdToMeasuredPointSetIdMapping[measFeat.FeatureItemId.Value.ToString()] };
                }
            }

            // The nominal sets are attached to the document only when they were newly built. An
            // existing file already carries them.
            if (existingQifResultDocument == null)
                resultFile.Features.NominalPointSets = nominalPointSetList;

            // The results entry takes the last id, after all its children. The status is FAIL when
            // any characteristic failed, and PASS otherwise, including when there are no
            // characteristics or all are UNDEFINED.
            var measurementResults = new MeasurementResultsType
            {
                id = qifId++,
                InspectionStatus = new InspectionStatusType { Item = measurCharac.CharacteristicMeasurements.CharacteristicMeasurement.Any(item => item.Status.Item == CharacteristicStatusEnumType.FAIL) ? InspectionStatusEnumType.FAIL : InspectionStatusEnumType.PASS },
                MeasuredFeatures = measuredFeatures,
                MeasuredCharacteristics = measurCharac,
                MeasuredPointSets = measuredPointSetList,
                ThisResultsInstanceQPId = Guid.NewGuid().ToString()
            };

            // i ends up as the index for the new entry: 0 for a fresh results set, or the old
            // count when appending.
            var i = 0;

            // A new file always takes this path, since Results was cleared on the model. The
            // placeholder element is replaced straight after.
            if (resultFile.Results is null)
            {
                resultFile.Results = new ResultsType()
                {
                    MeasurementResultsSet = new MeasurementResultsSetType()
                    {
                        n = 1,
                        MeasurementResults = new[] { new MeasurementResultsType() }
                    }
                };
            }
            else
            {
                // The array is rebuilt one element longer and the old entries are copied in order.
                // Example: an old n of 2 gives a new array of 3, and i becomes 2.
                var temp = new ResultsType
                {
                    MeasurementResultsSet = new MeasurementResultsSetType()
                    {
                        n = resultFile.Results.MeasurementResultsSet.n + 1,
                        MeasurementResults = new MeasurementResultsType[resultFile.Results.MeasurementResultsSet.n + 1]
                    }
                };
                foreach (var item in resultFile.Results.MeasurementResultsSet.MeasurementResults)
                {
                    temp.MeasurementResultsSet.MeasurementResults[i++] = item;
                }
                resultFile.Results = temp;
            }

            // The new entry goes in the last slot, after every earlier run.
            resultFile.Results.MeasurementResultsSet.MeasurementResults[i] = measurementResults;

            // idMax records the last id handed out, so the next append starts right after it.
            resultFile.idMax = qifId - 1;

            // The Product section is dropped only at the end, after every step that might read the
            // document.
            if (removeProduct)
                resultFile.Product = null;

            return resultFile;
        }

        /// <summary>
        /// Builds a lean result that references the model file by QPId and path instead of copying
        /// it. Features and characteristics are matched against the model, and their references
        /// carry the design ids in xId. When a result file exists, one more results entry is
        /// appended to it.
        /// </summary>
        private QIFDocumentType createResultFileWithExternalReferences(string qifMbdFile, MeasuredDataSet measuredDataSet, QIFDocumentType existingQifResultDocument)
        {
            // The model is read even when appending, because all design items are matched against
            // it rather than against the result file.
            var qifMbdDocument = readQifDocument(qifMbdFile);

            //make the whole thing from beginning
            qifId = 1;

            QIFDocumentType resultFile;
            if (existingQifResultDocument != null)
            {
                resultFile = existingQifResultDocument;
                // An existing result continues from its idMax, so the external-document entry it
                // already holds keeps its id.
                qifId = existingQifResultDocument.idMax + 1;
            }
            else
            {
                // A new file starts with only a header and one external-document entry. Features
                // is added later, holding just the nominal point sets.
                resultFile = new QIFDocumentType
                {
                    Header = new QIFDocumentHeaderType { Application = new ApplicationType() { Name = qifMbdDocument.Header.Application.Name, Organization = qifMbdDocument.Header.Application.Organization, AddonOrganization = measuredDataSet.Organization, AddonName = measuredDataSet.ProductName } },
                    ExternalQIFReferences = new ExternalQIFReferencesType
                    {
                        n = 1,
                        ExternalQIFDocument = new ExternalQIFDocumentReferenceType[1]
                    }
                };

                // This entry takes id 1, the value every external reference stores in Value. qifId
                // then moves on to 2.
                resultFile.ExternalQIFReferences.ExternalQIFDocument[0] = new ExternalQIFDocumentReferenceType
                {
                    id = qifId++,
                    QPId = qifMbdDocument.QPId,
                    URI = qifMbdFile
                };
            }

            // Each write gives the result a new QPId. No version history is kept in this mode.
            resultFile.QPId = Guid.NewGuid().ToString();
            resultFile.Version = new VersionBaseType() { TimeCreated = DateTime.Now.ToUniversalTime(), TimeCreatedSpecified = true };

            // The true flag puts design ids in xId, and every later lookup in this method compares
            // xId.
            var measuredFeatures = createFeatureMeasurements(qifMbdDocument, measuredDataSet, true);
            var measurCharac = createCharacteristicMeasurements(qifMbdDocument, measuredDataSet, measuredFeatures, true);

            NominalPointSetListType nominalPointSetList = null;
            MeasuredPointSetsType measuredPointSetList = null;
            //measure points
            featureIdToMeasuredPointSetIdMapping = new Dictionary<string, uint>();
            featureIdToNominalPointSetIdMapping = new Dictionary<string, string>();

            // Same gating as in the self-contained builder: point sets only when enabled and
            // present.
            if (PointSetsEnabled && measuredDataSet.PointSets != null && measuredDataSet.PointSets.Count > 0)
            {
                if (existingQifResultDocument == null)
                    nominalPointSetList = createNominalPointSets(measuredDataSet, measuredFeatures, true);
                else
                {
                    // For an existing file, its first results entry supplies the nominal id
                    // mapping that the measured sets reference.
                    nominalPointSetList = existingQifResultDocument.Features.NominalPointSets;
                    featureIdToNominalPointSetIdMapping = createFeatureIdToMeasurePointNominalIdsMapping(resultFile);
                }

                // Must follow the nominal branch, because it reads the nominal mapping.
                measuredPointSetList = createMeasuredPointSets(measuredDataSet, measuredFeatures, true);

                foreach (var pointSet in measuredDataSet.PointSets)
                {
                    // The design id sits in xId in this mode, so matching compares xId rather than
                    // Value.
                    if (measuredFeatures.FeatureMeasurement.All(item => item.FeatureItemId.xId.ToString() != pointSet.FeatureID)) continue;
                    var measFeat = measuredFeatures.FeatureMeasurement.First(item => item.FeatureItemId.xId.ToString() == pointSet.FeatureID);
                    // Non-shape measurements keep their measured set unlinked.
                    if (!(measFeat is ShapeFeatureMeasurementBaseType shapeMeasFeat)) continue;
                    shapeMeasFeat.PointList = new PointListType { n = 1, PointSetId = new PointSetReferenceBaseType[1] };

                    // The mapping key is the xId string, matching the key createMeasuredPointSets
                    // stored.
                    shapeMeasFeat.PointList.PointSetId[0] = new PointSetReferenceWholeType { Value = featureIdToMeasuredPointSetIdMapping[measFeat.FeatureItemId.xId.ToString()] };
                }
            }

            // A new file gets a Features section holding only the nominal point sets, which stay
            // null when point sets were skipped.
            if (existingQifResultDocument == null)
            {
                resultFile.Features = new FeatureAspectsListsType { NominalPointSets = nominalPointSetList };
            }


            // As in the self-contained builder, the entry takes the last id and FAIL wins over
            // PASS.
            var measurementResults = new MeasurementResultsType
            {
                id = qifId++,
                InspectionStatus = new InspectionStatusType { Item = measurCharac.CharacteristicMeasurements.CharacteristicMeasurement.Any(item => item.Status.Item == CharacteristicStatusEnumType.FAIL) ? InspectionStatusEnumType.FAIL : InspectionStatusEnumType.PASS },
                MeasuredFeatures = measuredFeatures,
                MeasuredCharacteristics = measurCharac,
                MeasuredPointSets = measuredPointSetList,
                ThisResultsInstanceQPId = Guid.NewGuid().ToString()
            };

            // i becomes the slot for the new entry: 0 for a new file, or the old count when
            // appending.
            var i = 0;
            if (resultFile.Results is null)
            {
                resultFile.Results = new ResultsType()
                {
                    MeasurementResultsSet = new MeasurementResultsSetType()
                    {
                        n = 1,
                        MeasurementResults = new[] { new MeasurementResultsType() }
                    }
                };
            }
            else
            {
                // The existing entries are copied into an array one longer, keeping their order.
                var temp = new ResultsType
                {
                    MeasurementResultsSet = new MeasurementResultsSetType()
                    {
                        n = resultFile.Results.MeasurementResultsSet.n + 1,
                        MeasurementResults = new MeasurementResultsType[resultFile.Results.MeasurementResultsSet.n + 1]
                    }
                };
                foreach (var item in resultFile.Results.MeasurementResultsSet.MeasurementResults)
                {
                    temp.MeasurementResultsSet.MeasurementResults[i++] = item;
                }
                resultFile.Results = temp;
            }

            // The new entry always fills the final slot.
            resultFile.Results.MeasurementResultsSet.MeasurementResults[i] = measurementResults;
            // idMax records the last id used, so a later append continues after it.
            resultFile.idMax = qifId - 1;
            return resultFile;
        }
    }
}
