/*
 * A node in the tree of report fields, holding its kind, its label, display flags, a link to its
 * parent and its child nodes. It turns a node into the placeholder text shown in a template. It
 * also looks up a label by kind across a tree two levels deep.
 */
using ExcelFormReport.Properties;
using System;
using System.Collections.ObjectModel;

namespace ExcelFormReport.Models
{
    public class NodeData
    {
        public NodeData()
        {
        }

        public DataTypeEnum Type { get; set; }

        public string Text { get; set; }

        public bool IsBold { get; set; } = false;

        public bool IsActive { get; set; } = false;

        public bool IsCustom { get; set; } = false;

        public bool IsEdittable { get; set; } = false;

        public NodeData ParentNode { get; set; } = default;

        public ObservableCollection<NodeData> Nodes { get; set; } = new ObservableCollection<NodeData>();

        public void Add(NodeData node)
        {
            Nodes.Add(node);
        }

        /// <summary>
        /// Trace and custom fields wrap their localized label and Text in braces, as "{" + label +
        /// "(" + Text + ")}"; every other kind gives "{" + Text + "}", so a Text of "Max" becomes
        /// "{Max}".
        /// </summary>
        public string ToFormattedString()
        {
            if (Type == DataTypeEnum.TraceField || Type == DataTypeEnum.CustomField)
            {
                if (Type == DataTypeEnum.TraceField)
                {
                    return "{" 
                        + Properties.Resources.NodeTextTraceField 
                        + "(" + Text + ")"
                        + "}";
                }
                else
                {
                    return "{" 
                        + Properties.Resources.CustomField
                        + "(" + Text + ")"
                        + "}";
                }
            }
            else
            {
                return "{" + Text + "}";
            }
        }

        /// <summary>
        /// Returns the first match in tree order, checking each root before that root's children.
        /// Only roots and their direct children are searched, so deeper nodes are never reached;
        /// when nothing matches, the result is an empty string.
        /// </summary>
        public static string GetDisplayText(DataTypeEnum key, ObservableCollection<NodeData> nodeDataCollection)
        {
            foreach (var item in nodeDataCollection)
            {
                if (item.Type == key)
                {
                    return item.Text;
                }

                if (item.Nodes != null)
                {
                    foreach (var chileItem in item.Nodes)
                    {
                        if (chileItem.Type == key)
                        {
                            return chileItem.Text;
                        }
                    }
                }
            }

            return "";
        }
    }
}
