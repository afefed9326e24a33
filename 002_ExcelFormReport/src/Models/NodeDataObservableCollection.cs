/*
 * Builds and refreshes the tree of fields a user can place in a report template.
 * GetInitializedInstance creates five fixed roots in this order: part info, trace fields,
 * dimension, custom fields and summary, with built-in children under part info, dimension and
 * summary. The trace-field and custom-field roots start empty. ImportTraceFields and
 * ImportCustomFields fill them, and each call replaces the children of the matching root. Every
 * child points back to its root through ParentNode, which lets code walk from a field up to its
 * group.
 */
using ExcelFormReport.Properties;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using CytaVik.Toolkit.PartProgram;

namespace ExcelFormReport.Models
{
    public class NodeDataObservableCollection : ObservableCollection<NodeData>
    {
        /// <summary>
        /// Each call builds a new tree that shares nothing with earlier calls; the labels are read
        /// from the localized resources at the time the tree is built.
        /// </summary>
        public static NodeDataObservableCollection GetInitializedInstance()
        {
            // The collection stays empty until the end; each root is added only after all of its
            // children are attached.
            var nodeDataCollection = new NodeDataObservableCollection();

            // ---------- PartInfo ----------------
            var partInfoNodeData = new NodeData()
            {
                Type = DataTypeEnum.PartInfo,
                Text = Properties.Resources.NodeTextPartInfo,
                IsEdittable = false,
                ParentNode = null
            };

            // Part info children, in display order: part number, serial number, revision number,
            // stat count and unit, none of them editable. The part number label reuses the
            // file-naming part name resource.
            partInfoNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.PartNumber,
                Text = Properties.Resources.FileNamingPartName,
                ParentNode = partInfoNodeData,
                IsEdittable = false
            });

            partInfoNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.SerialNumber,
                Text = Properties.Resources.NodeTextSerialNumber,
                ParentNode = partInfoNodeData,
                IsEdittable = false
            });

            partInfoNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.RevisionNumber,
                Text = Properties.Resources.NodeTextRevisionNumber,
                ParentNode = partInfoNodeData,
                IsEdittable = false
            });

            partInfoNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.StatCount,
                Text = Properties.Resources.NodeTextStatCount,
                ParentNode = partInfoNodeData,
                IsEdittable = false
            });

            // This is the part-level unit; a dimension's own unit is the separate DimensionUnit
            // child further down.
            partInfoNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Unit,
                Text = Properties.Resources.NodeTextUnit,
                ParentNode = partInfoNodeData,
                IsEdittable = false
            });


            // ---------- TraceField ------------ 
            // The actual nodes for TraceField are added on runtime depending the selected part program.
            var traceFieldNodeData = new NodeData()
            {
                Type = DataTypeEnum.TraceField,
                Text = Properties.Resources.NodeTextTraceField,
                IsEdittable = false,
                ParentNode = null
            };


            // ---------- Dimisnion ------------ 
            var dimensionNodeData = new NodeData()
            {
                Type = DataTypeEnum.Dimension,
                Text = Properties.Resources.NodeTextDimension,
                ParentNode = null,
                IsEdittable = false
            };

            // Dimension children appear in the order they are added: counter, PCD ID, dimension
            // ID, unit, type, three feature ids and axis, then the nominal, tolerance, limit and
            // requirement values, then the per-run values.
            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Counter,
                Text = Properties.Resources.NodeTextCounter,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            // The label is a fixed literal rather than a resource, so it reads the same in every
            // language.
            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.UniquePcdId,
                Text = "PCD ID",
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.DimensionId,
                Text = Properties.Resources.NodeTextDimensionID,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.DimensionUnit,
                Text = Properties.Resources.NodeTextDimensionUnit,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Type,
                Text = Properties.Resources.CharacteristicType,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.FeatureId1,
                Text = Properties.Resources.NodeTextFeatureId1,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.FeatureId2,
                Text = Properties.Resources.NodeTextFeatureId2,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.FeatureId3,
                Text = Properties.Resources.NodeTextFeatureId3,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Axis,
                Text = Properties.Resources.NodeTextAxis,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.NominalValue,
                Text = Properties.Resources.NodeTextNominalValue,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.UpperTol,
                Text = Properties.Resources.NodeTextUpperTol,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.LowerTol,
                Text = Properties.Resources.NodeTextLowerTol,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.UpperSpecificationLimit,
                Text = Properties.Resources.NodeTextUpperSpecificationLimit,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.LowerSpecificationLimit,
                Text = Properties.Resources.NodeTextLowerSpecificationLimit,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Requirement,
                Text = Properties.Resources.NodeTextRequirement,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            // The six kinds from here through Bonus are the per-run values whose duplicates
            // LayoutDataSet.ContainsMultipleRunItems detects.
            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.MeasuredValue,
                Text = Properties.Resources.NodeTextMeasuredValue,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Deviation,
                Text = Properties.Resources.NodeTextDeviation,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.OutOfTol,
                Text = Properties.Resources.NodeTextOutOfTol,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Min,
                Text = Properties.Resources.NodeTextMin,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Max,
                Text = Properties.Resources.NodeTextMax,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });

            dimensionNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.Bonus,
                Text = Properties.Resources.NodeTextBonus,
                ParentNode = dimensionNodeData,
                IsEdittable = false
            });


            // ---------- CustomField ------------ 
            var customFiledNodeData = new NodeData()
            {
                Type = DataTypeEnum.CustomField,
                Text = Properties.Resources.NodeTextCustomFields,
                IsEdittable = true,
                ParentNode = null,
                IsCustom = true
            };
            // The actual nodes for CustomField are added on runtime depending the defined custom fields.


            // ---------- Summary ------------ 
            var summaryNodeData = new NodeData()
            {
                Type = DataTypeEnum.Summary,
                Text = Properties.Resources.NodeTextSummary,
                IsEdittable = false,
                ParentNode = null
            };

            // Summary children hold the count of all characteristics, the count in tolerance and
            // the count out of tolerance.
            summaryNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.CharacteristicCountAll,
                Text = Properties.Resources.NodeTextCharacteristicCount,
                ParentNode = summaryNodeData,
                IsEdittable = false
            });

            summaryNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.CharacteristicCountInTol,
                Text = Properties.Resources.NodeTextInTolCount,
                ParentNode = summaryNodeData,
                IsEdittable = false
            });

            summaryNodeData.Add(new NodeData()
            {
                Type = DataTypeEnum.CharacteristicCountOutTol,
                Text = Properties.Resources.NodeTextOutTolCount,
                ParentNode = summaryNodeData,
                IsEdittable = false
            });


            // The order of the roots sets the tree's display order and the search order used by
            // NodeData.GetDisplayText.
            nodeDataCollection.Add(partInfoNodeData);
            nodeDataCollection.Add(traceFieldNodeData);
            nodeDataCollection.Add(dimensionNodeData);
            nodeDataCollection.Add(customFiledNodeData);
            nodeDataCollection.Add(summaryNodeData);

            return nodeDataCollection;
        }

        /// <summary>
        /// Replaces the children of the TraceField root with one node per given field, named after
        /// the field's Name and kept in list order; an empty list leaves the root with no children.
        /// </summary>
        public void ImportTraceFields(List<TraceFieldInfo> traceFields)
        {
            foreach (var item in this)
            {
                // Only top-level roots are checked, so a TraceField node nested deeper is never
                // touched.
                if (item.Type == DataTypeEnum.TraceField)
                {
                    // Clearing first keeps repeated imports from stacking old fields on top of the
                    // new ones.
                    item.Nodes.Clear();
                    // A null traceFields list throws once the TraceField root is reached, and by
                    // then that root's old children are already cleared.
                    foreach (var field in traceFields)
                    {
                        // Children share the root's TraceField type, so GetDisplayText for
                        // TraceField returns the root's label, not a field name.
                        item.Nodes.Add(new NodeData() {
                            Type = DataTypeEnum.TraceField,
                            Text = field.Name,
                            ParentNode = item,
                            IsEdittable = false,
                            IsActive = false,
                            IsCustom = false
                        });
                    }
                }
            }
        }

        /// <summary>
        /// Works like ImportTraceFields but for the CustomField root, taking names from
        /// customFields.CustomFieldsList. Unlike trace children, custom children are editable, bold
        /// and marked as custom.
        /// </summary>
        public void ImportCustomFields(CustomFieldsSet customFields)
        {
            foreach (var item in this)
            {
                if (item.Type == DataTypeEnum.CustomField)
                {
                    // As with trace fields, the old custom fields are dropped before the new ones
                    // are added.
                    item.Nodes.Clear();
                    // A null customFields argument throws NullReferenceException only when a
                    // CustomField root exists, because the list is read inside the type check.
                    foreach (var field in customFields.CustomFieldsList)
                    {
                        item.Nodes.Add(new NodeData() {
                            Type = DataTypeEnum.CustomField,
                            Text = field.Name,
                            ParentNode = item,
                            IsEdittable = true,
                            IsActive = false,
                            IsBold = true,
                            IsCustom = true
                        });
                    }
                }
            }
        }
    }
}
