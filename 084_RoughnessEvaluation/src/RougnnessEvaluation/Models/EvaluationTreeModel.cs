/*
 * View-model tree for choosing evaluation dimensions: a root node holds categories, each category
 * holds standards, and each standard holds the DimensionDefinition objects shown to the user.
 * Every property reads and writes through the Get and Set of the NotifyPropertyViewModel base. The
 * clear methods cascade down the tree, emptying the lower levels while the root keeps its category
 * nodes.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System.Windows;

namespace RougnnessEvaluation.Models
{
    public class EvaluationTreeRootNode : NotifyPropertyViewModel
    {
        public string Name
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        public System.Collections.ObjectModel.ObservableCollection<DimensionInCategory> CategoryNodes
        {
            get
            {
                return (Get<System.Collections.ObjectModel.ObservableCollection<DimensionInCategory>>());
            }
            set
            {
                Set(value);
            }
        }

        public EvaluationTreeRootNode()
        {
            // The root label comes from the project's resource strings.
            Name = Properties.Resources.EvaluationRootNodeName;
            CategoryNodes = new System.Collections.ObjectModel.ObservableCollection<DimensionInCategory>();
        }

        /// <summary>
        /// Empties each category's standards but keeps the category nodes; the name is saved first
        /// and written back because DimensionInCategory.clear blanks it.
        /// </summary>
        public void clear()
        {
            foreach(var item in CategoryNodes)
            {
                var categoryName = item.Name;
                item.clear();
                item.Name = categoryName;
            }
        }
    }

    public class DimensionInCategory : NotifyPropertyViewModel
    {
        public string Name
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Set to false by the constructor; this class does not derive it from the standards below
        /// it.
        /// </summary>
        public bool IsAllSelected
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public System.Collections.ObjectModel.ObservableCollection<DimensionsInStandard> DimensionsInStandards
        {
            get
            {
                return (Get<System.Collections.ObjectModel.ObservableCollection<DimensionsInStandard>>());
            }
            set
            {
                Set(value);
            }
        }

        public DimensionInCategory(string inCategoryName)
        {
            Name = inCategoryName;
            DimensionsInStandards = new System.Collections.ObjectModel.ObservableCollection<DimensionsInStandard>();
            IsAllSelected = false;
        }   

        /// <summary>
        /// Clears each standard's dimension collection first, then removes the standards
        /// themselves.
        /// </summary>
        public void clear()
        {
            Name = "";
            foreach(var item in DimensionsInStandards)
            {
                item.clear();
            }
            DimensionsInStandards.Clear();
        }
    }

    public class DimensionsInStandard : NotifyPropertyViewModel
    {
        public string Name
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsAllSelected
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public System.Collections.ObjectModel.ObservableCollection<DimensionDefinition> Dimensions
        {
            get
            {
                return (Get<System.Collections.ObjectModel.ObservableCollection<DimensionDefinition>>());
            }
            set
            {
                Set(value);
            }
        }

        public DimensionsInStandard(string inStandardName, System.Collections.ObjectModel.ObservableCollection<DimensionDefinition> inDimensions)
        {
            Name = inStandardName;
            Dimensions = inDimensions;
            IsAllSelected = false;
        }

        /// <summary>
        /// Empties the dimension list but keeps the standard's name and selection flag.
        /// </summary>
        public void clear()
        {
            Dimensions.Clear();
        }
    }
}
