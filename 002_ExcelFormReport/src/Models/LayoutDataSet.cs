/*
 * Describes one worksheet data area in the layout XML: its orientation, its row and column bounds
 * kept as strings, the ignored indices and the placed items. The duplicate checks count placed
 * items by Key, which holds the name of a DataTypeEnum value. The sort orders the items along the
 * sheet's orientation before the layout is written out.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace ExcelFormReport.Models
{
    [Serializable]
    public class LayoutDataSet
    {
        [XmlAttribute]
        public SheetOrientationEnum Orientation { get; set; }

        [XmlAttribute]
        public string StartRow { get; set; }

        [XmlAttribute]
        public string EndRow { get; set; }

        [XmlAttribute]
        public string StartColumn { get; set; }

        [XmlAttribute]
        public string EndColumn { get; set; }

        [XmlAttribute]
        public List<int> IgnoreList { get; set; }

        [XmlElement("Data")]
        public List<LayoutData> DataList { get; set; } = new List<LayoutData>();


        /// <summary>
        /// True when any one of the six per-run value kinds is placed more than once; the checks
        /// stop at the first one that matches.
        /// </summary>
        public bool ContainsMultipleRunItems()
        {
            return ContainsMultipleMeasuredValueItem()
                || ContainsMultipleDeviationItem()
                || ContainsMultipleOutOfTolItem()
                || ContainsMultipleMinItem()
                || ContainsMultipleMaxItem()
                || ContainsMultipleBonusItem();
        }

        /// <summary>
        /// Counts items whose Key exactly equals the enum name, case-sensitive; two "MeasuredValue"
        /// entries give a count of 2 and return true, while one or none returns false. The five
        /// methods below follow the same pattern, each for its own kind.
        /// </summary>
        public bool ContainsMultipleMeasuredValueItem()
        {
            return DataList.FindAll(delegate(LayoutData data)
            {
                return data.Key == DataTypeEnum.MeasuredValue.ToString();
            }).Count > 1;
        }

        public bool ContainsMultipleDeviationItem()
        {
            return DataList.FindAll(delegate (LayoutData data)
            {
                return data.Key == DataTypeEnum.Deviation.ToString();
            }).Count > 1;
        }

        public bool ContainsMultipleOutOfTolItem()
        {
            return DataList.FindAll(delegate (LayoutData data)
            {
                return data.Key == DataTypeEnum.OutOfTol.ToString();
            }).Count > 1;
        }

        public bool ContainsMultipleMinItem()
        {
            return DataList.FindAll(delegate (LayoutData data)
            {
                return data.Key == DataTypeEnum.Min.ToString();
            }).Count > 1;
        }

        public bool ContainsMultipleMaxItem()
        {
            return DataList.FindAll(delegate (LayoutData data)
            {
                return data.Key == DataTypeEnum.Max.ToString();
            }).Count > 1;
        }

        public bool ContainsMultipleBonusItem()
        {
            return DataList.FindAll(delegate (LayoutData data)
            {
                return data.Key == DataTypeEnum.Bonus.ToString();
            }).Count > 1;
        }

        /// <summary>
        /// Sorts DataList in place by Row on rowwise sheets or by Column on columnwise ones; items
        /// that share that index may end up in any order, since List.Sort is not stable.
        /// </summary>
        public void SortDataSetByCellIndex()
        {

            switch (Orientation)
            {
                case SheetOrientationEnum.Rowwise:
                    DataList.Sort(delegate (LayoutData item1, LayoutData item2)
                    {
                        return item1.Row.CompareTo(item2.Row);
                    });
                    break;
                case SheetOrientationEnum.Columnwise:
                    DataList.Sort(delegate (LayoutData item1, LayoutData item2)
                    {
                        return item1.Column.CompareTo(item2.Column);
                    });
                    break;
                // Any other orientation value throws before DataList is changed.
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }
    }
}
