/*
 * Plain data holder for an item that can be dragged, identified by Key and carrying a Group and a
 * display Name.
 */
namespace ExcelFormReport.Models
{
    public class DragDropItem
    {
        public string Group { get; set; }
        public string Key { get; set; }
        public string Name { get; set; }

        public DragDropItem()
        {

        }

        public DragDropItem(string key, string group, string name)
        {
            Key = key;
            Group = group;
            Name = name;
        }
    }
}
