using System;

namespace ModelIf.ModelAdapterIf
{
    /// <summary>
    /// A row of the list view: the columns the list view can show, by property name.
    /// </summary>
    public class ListItem
    {
        public string Name { get; set; }
        public string FilePath { get; set; }
        public DateTime Date { get; set; }
        public string AdditionalAttribute_01 { get; set; }
        public string AdditionalAttribute_02 { get; set; }
        public string AdditionalAttribute_03 { get; set; }
        public string AdditionalAttribute_04 { get; set; }
        public string AdditionalAttribute_05 { get; set; }
        public string AdditionalAttribute_06 { get; set; }
        public string AdditionalAttribute_07 { get; set; }
        public string AdditionalAttribute_08 { get; set; }
        public string AdditionalAttribute_09 { get; set; }
        public string AdditionalAttribute_10 { get; set; }
    }
}
