/*
 * Expander content entry that carries its expander's id and an embedded ContentControl.
 */
using System.Windows.Controls;
using UserControls.BaseIf;

namespace UserControls.ExpanderViewIf
{
    internal interface IExpanderItemContent : IViewModelData
    {
        string ExpanderId { get; }
        ContentControl EmbeddedView { get; }
    }
}
