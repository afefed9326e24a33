/*
 * Design-time breadcrumb view model built with the parameterless constructor.
 */
namespace CyteTix.Views.BreadCrumbView.Design
{
    public class DesignBreadcrumbViewModel : BreadcrumbViewModel
    {
        public DesignBreadcrumbViewModel()
        {
        }
    }
}
