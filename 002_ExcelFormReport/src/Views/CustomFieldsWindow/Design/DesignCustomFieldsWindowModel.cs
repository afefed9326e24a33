/*
 * Subclass of CustomFieldsWindowModel that adds no members.
 */
namespace ExcelFormReport.Views.CustomFieldsWindow.Design
{
    public class DesignCustomFieldsWindowModel : CustomFieldsWindowModel
    {
        public DesignCustomFieldsWindowModel()
        {
        }
    }
}
