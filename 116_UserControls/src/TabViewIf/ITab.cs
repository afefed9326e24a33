/*
 * Tab data: a ContentControl for its header and an untyped embedded view object.
 */
using System.Windows.Controls;
using UserControls.BaseIf;

namespace UserControls.TabViewIf
{
    internal interface ITab : IViewModelData
    {
        ContentControl HeaderView { get; }
        object EmbeddedView { get; }
    }
}
