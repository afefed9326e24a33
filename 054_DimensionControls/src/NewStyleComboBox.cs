/*
 * Subclasses ComboBox with its own default theme style and, once the template is applied, wires up
 * two named template parts: the drop-down popup is moved each time it opens, and the content
 * presenter falls back to the selection-box item template.
 */
using System.Windows;
using System.Windows.Controls;
namespace DimensionControls;
public class NewStyleComboBox : ComboBox
{
    public static readonly DependencyProperty ContentTemplateProperty;

    static NewStyleComboBox()
    {
        ContentTemplateProperty = DependencyProperty.Register(
            "ContentTemplate", typeof(DataTemplate),
            typeof(NewStyleComboBox), new PropertyMetadata(null));

        // Makes WPF look up a default style keyed to this type instead of reusing ComboBox's.
        DefaultStyleKeyProperty.OverrideMetadata(typeof(NewStyleComboBox),
            new FrameworkPropertyMetadata(typeof(NewStyleComboBox)));
    }

    public override void OnApplyTemplate()
    {
        base.OnApplyTemplate();
        var dropDownStackPanel = Template.FindName("dropDownStackPanel", this) as StackPanel;
        var popup = Template.FindName("PART_Popup", this) as System.Windows.Controls.Primitives.Popup;
        // If a replacement template lacks either named part, the popup keeps its template-defined
        // offset.
        if (dropDownStackPanel != null && popup != null)
        {
            popup.Opened += (inSender, inArgs) =>
            {
                // Measured on each open, after layout; e.g. panel height 100 and control height 20
                // give offset 60.
                popup.VerticalOffset = (dropDownStackPanel.ActualHeight + this.ActualHeight) * 0.5;
            };
        }
        var contentPresenter = Template.FindName("contentPresenter", this) as ContentPresenter;
        // Only fills a missing template, so one set in the control template is kept.
        if (contentPresenter != null && contentPresenter.ContentTemplate == null)
        {
            contentPresenter.ContentTemplate = SelectionBoxItemTemplate;
        }
    }

    public DataTemplate ContentTemplate
    {
        get { return (DataTemplate)GetValue(ContentTemplateProperty); }
        set { SetValue(ContentTemplateProperty, value); }
    }
}
