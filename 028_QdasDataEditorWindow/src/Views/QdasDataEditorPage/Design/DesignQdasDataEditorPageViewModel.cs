/*
 * Inherits the page view model unchanged, adding no members or data.
 */
using QdasDataEditorWindow.Views.QdasDataEditorPage.Models;

namespace QdasDataEditorWindow.Views.QdasDataEditorPage.Design
{
    public class DesignQdasDataEditorPageViewModel : QdasDataEditorPageViewModel
    {
    }
}
