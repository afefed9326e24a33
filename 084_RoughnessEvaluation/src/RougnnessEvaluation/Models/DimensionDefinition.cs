/*
 * Holds one named dimension of a roughness evaluation (its nominal value, upper and lower
 * specification, measured value, report flag, visibility, standard, type and unit), plus
 * subclasses that preset the type and standard, and an observable collection that filters and
 * checks the dimensions. Every property is read and written through the base class's Get and Set
 * helpers rather than backing fields. Only Name takes part in XML serialization; the other
 * properties carry XmlIgnore, so a dimension written to XML keeps just its name as an attribute.
 * FilterByAxes sets IsVisible on each item, and IsAllReported then looks only at the items left
 * visible.
 */
using CLRRoughnessClassLibrary.Base;
using CLRRoughnessClassLibrary.Geometry;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using RoughnessClassLibrary.Geometry;
using RougnnessEvaluation.Models.Enums;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Xml;

namespace RougnnessEvaluation.Models
{
    [Serializable]
    public class DimensionDefinition : NotifyPropertyViewModel
    {
        /// <summary>
        /// The only serialized property; it becomes an XML attribute of the element that holds the
        /// dimension.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Name
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set<string>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public double NominalValue
        {
            get
            {
                return Get<double>();
            }
            set
            {
                Set<double>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public string Description
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set<string>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public double UpperSpecification
        {
            get
            {
                return Get<double>();
            }
            set
            {
                Set<double>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public double LowerSpecification
        {
            get
            {
                return Get<double>();
            }
            set
            {
                Set<double>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public double ActualValue
        {
            get
            {
                return Get<double>();
            }
            set
            {
                Set<double>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public bool NeedsReport
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set<bool>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public bool IsVisible
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set<bool>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public DimensionStandard Standard
        {
            get
            {
                return Get<DimensionStandard>();
            }
            set
            {
                Set<DimensionStandard>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public DimensionType Type
        {
            get
            {
                return Get<DimensionType>();
            }
            set
            {
                Set<DimensionType>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public string Unit
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set<string>(value);
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public bool HasAdditionalParams
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set<bool>(value);
            }
        }

        /// <summary>
        /// Default state is visible and unreported, with every number zero, an empty name and unit,
        /// and standard and type None. The subclasses below run this constructor first and then
        /// overwrite Type and Standard.
        /// </summary>
        public DimensionDefinition()
        {
            NeedsReport = false;
            UpperSpecification = 0;
            LowerSpecification = 0;
            ActualValue = 0;
            NominalValue = 0;
            IsVisible = true;
            Standard = DimensionStandard.None;
            Type = DimensionType.None;
            Name = "";
            Unit = "";
            HasAdditionalParams = false;
        }

        /// <summary>
        /// Builds a dimension from specified and measured values; uTol and lTol go to
        /// UpperSpecification and LowerSpecification. Description and Unit are not assigned here.
        /// Visibility, standard, type and the additional-params flag get the same values as in the
        /// default constructor.
        /// </summary>
        public DimensionDefinition(string dimensionName, bool needsReport, double uTol, double lTol, double actualValue, double nominalValue)
        {
            Name = dimensionName;
            NeedsReport = needsReport;
            UpperSpecification = uTol;
            LowerSpecification = lTol;
            ActualValue = actualValue;
            NominalValue = nominalValue;
            IsVisible = true;
            Standard = DimensionStandard.None;
            Type = DimensionType.None;
            HasAdditionalParams = false;
        }

        /// <summary>
        /// Copy constructor that copies all twelve properties of inDimension, including
        /// Description, Unit and the visibility flag.
        /// </summary>
        public DimensionDefinition(DimensionDefinition inDimension)
        {
            Name = inDimension.Name;
            Description = inDimension.Description;
            UpperSpecification = inDimension.UpperSpecification;
            LowerSpecification = inDimension.LowerSpecification;
            ActualValue = inDimension.ActualValue;
            NominalValue = inDimension.NominalValue;
            NeedsReport = inDimension.NeedsReport;
            Standard = inDimension.Standard;
            Type = inDimension.Type;
            IsVisible = inDimension.IsVisible;
            Unit = inDimension.Unit;
            HasAdditionalParams = inDimension.HasAdditionalParams;
        }

        /// <summary>
        /// Takes over the four numeric values (both specifications, actual and nominal) from
        /// inDimension; name, flags, standard and type stay as they are.
        /// </summary>
        public void updateValuesFrom(DimensionDefinition inDimension)
        {
            UpperSpecification = inDimension.UpperSpecification;
            LowerSpecification = inDimension.LowerSpecification;
            ActualValue = inDimension.ActualValue;
            NominalValue = inDimension.NominalValue;
        }

        /// <summary>
        /// Same as updateValuesFrom, but ActualValue is left untouched, so the current measured
        /// value survives while the nominal value and the limits are taken over.
        /// </summary>
        public void updateCustomizedValuesFrom(DimensionDefinition inDimension)
        {
            UpperSpecification = inDimension.UpperSpecification;
            LowerSpecification = inDimension.LowerSpecification;
            NominalValue = inDimension.NominalValue;
        }

        /// <summary>
        /// Zeroes only the measured value and keeps the nominal value and specifications, the
        /// opposite of clearCustomizedValues.
        /// </summary>
        public void clearLastResultantValues()
        {
            ActualValue = 0;
        }

        /// <summary>
        /// Zeroes the nominal value and both specifications and keeps ActualValue.
        /// </summary>
        public void clearCustomizedValues()
        {
            NominalValue = 0;
            UpperSpecification = 0;
            LowerSpecification = 0;
        }

        public void resetReportStatus()
        {
            NeedsReport = false;
        }
    }

    /// <summary>
    /// The base default constructor runs first and these assignments follow, so a waviness
    /// dimension ends with Standard ISO4287 instead of None.
    /// </summary>
    public class WavinessDimensionDef : DimensionDefinition
    {
        public WavinessDimensionDef()
        {
            Type = DimensionType.Waviness;
            Standard = DimensionStandard.ISO4287;
        }
    }

    /// <summary>
    /// Only Type is set here, so Standard stays None from the base default constructor.
    /// </summary>
    public class RoughnessDimensionDef : DimensionDefinition
    {
        public RoughnessDimensionDef()
        {
            Type = DimensionType.Roughness;
        }
    }

    /// <summary>
    /// Preset like the waviness class, with Type PrimaryProfile and Standard ISO4287.
    /// </summary>
    public class PrimaryProfileDimensionDef : DimensionDefinition
    {
        public PrimaryProfileDimensionDef()
        {
            Type = DimensionType.PrimaryProfile;
            Standard = DimensionStandard.ISO4287;
        }
    }

    /// <summary>
    /// Observable list of dimensions whose visibility can be filtered by name fragments and whose
    /// visible items can be checked for report status.
    /// </summary>
    public class DimensionDefinitionCollection : ObservableCollection<DimensionDefinition>
    {
        public DimensionDefinitionCollection()
        {
        }
        public DimensionDefinitionCollection(List<DimensionDefinition> list) : base(list)
        {
        }

        /// <summary>
        /// Undoes any filter by making every item visible again.
        /// </summary>
        private void showEveryItem()
        {
            foreach (var item in this)
            {
                item.IsVisible = true;
            }
        }

        /// <summary>
        /// Shows only the items whose name contains at least one comma-separated fragment, compared
        /// case-insensitively after trimming. For example, "ra, rz" gives the fragments RA and RZ,
        /// so "Rz(1)" (upper-cased to RZ(1)) stays visible and "Rt" is hidden. A blank or
        /// whitespace-only string shows everything, but filteringString must be non-null because
        /// Trim runs before the check. An empty fragment, as in "Ra,", matches every name, since
        /// any string contains the empty string.
        /// </summary>
        public void FilterByAxes(string filteringString)
        {
            if (string.IsNullOrEmpty(filteringString.Trim()))
            {
                showEveryItem();
                return;
            }
            string[] filters = filteringString.Split(',');
            foreach (var item in this)
            {
                string displayValue = item.Name.ToUpper();
                item.IsVisible = filters.Any(c => displayValue.Contains(c.Trim().ToUpper()));
            }
        }

        /// <summary>
        /// Returns true unless a visible item has NeedsReport false, and stops at the first such
        /// item. Hidden items are ignored, so an empty collection, or one with every item hidden,
        /// returns true.
        /// </summary>
        public bool IsAllReported()
        {
            foreach (var item in this)
            {
                if (item.IsVisible && !item.NeedsReport)
                {
                    return false;
                }
            }
            return true;
        }
    }
}
