/*
 * A tree view node with a name, an image and a category. Children starts as an empty observable
 * collection, so children can be added without a null check.
 */
using System.Collections.ObjectModel;

namespace PcDmisViews.Services
{
    public class TreeViewModel
    {
        public string Name { get; set; }
        public string Image { get; set; }
        public DynamicInspectionCommandImageService.CommandCategoryEnum Category { get; set; }
        public ObservableCollection<TreeViewModel> Children { get; set; } = new ObservableCollection<TreeViewModel>();
    }
}
