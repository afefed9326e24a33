/*
 * Data shape for one node of a feature tree, each node holding its feature identity, selection
 * state and a list of child nodes.
 */
using System.Collections.Generic;
using SizeCommandViewControl.ViewModels;
using System;

namespace SizeCommandViewControl.JsonModels
{
    public class FeatureTreeNode
    {
        public UInt64 UniqueID { get; set; }
        public FeatureType FeatureType { get; set; }
        public string FeatureID { get; set; }
        public bool IsSelected { get; set; }
        public int? SelectedIndex { get; set; }
        /// <summary>
        /// Nothing here creates this list, so it can be null.
        /// </summary>
        public List<FeatureTreeNode> Children { get; set; }
    }
}
