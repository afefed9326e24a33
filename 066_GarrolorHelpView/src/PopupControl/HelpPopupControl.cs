/*
 * Builds a popup whose content is a padded border holding a bold title above a wrapping body. The
 * title, body and border background are each bound back to this popup's own dependency properties,
 * so setting Title, Body or Background changes what is shown at once. The other properties are
 * only stored here, and the constructor never reads them: the help assembly name and location,
 * AllowOnlyOne, ItemIndex and the two offsets.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;

namespace Garrolor.Help.PopupControl
{
  /// <summary>
  /// A help tip placed on a control: a popup showing Title and Body, opened all at once by
  /// ToolTipShowAllBehavior and closed by ToolTipHideAllBehavior.
  /// </summary>
  public class HelpPopupControl : Popup
  {
    /// <summary>
    /// Title and Body default to an empty string, so the bound TextBlocks show nothing rather than
    /// null until a value is set.
    /// </summary>
    public static readonly DependencyProperty TitleProperty = DependencyProperty.Register("Title", typeof(string), typeof(HelpPopupControl), new PropertyMetadata(string.Empty));
    public static readonly DependencyProperty BodyProperty = DependencyProperty.Register("Body", typeof(string), typeof(HelpPopupControl), new PropertyMetadata(string.Empty));
    /// <summary>
    /// Both help assembly properties default to null, unlike Title and Body.
    /// </summary>
    public static readonly DependencyProperty HelpAssemblyNameProperty = DependencyProperty.Register("HelpAssemblyName", typeof(string), typeof(HelpPopupControl), new PropertyMetadata(null));
    public static readonly DependencyProperty HelpAssemblyLocationProperty = DependencyProperty.Register("HelpAssemblyLocation", typeof(string), typeof(HelpPopupControl), new PropertyMetadata(null));
    public static readonly DependencyProperty AllowOnlyOneProperty = DependencyProperty.Register("AllowOnlyOne", typeof(bool), typeof(HelpPopupControl), new PropertyMetadata(false));
    /// <summary>
    /// Defaults to -1, which lies outside any zero-based index.
    /// </summary>
    public static readonly DependencyProperty ItemIndexProperty = DependencyProperty.Register("ItemIndex", typeof(int), typeof(HelpPopupControl), new PropertyMetadata(-1));
    /// <summary>
    /// Both offsets default to zero. They are separate from Popup's own HorizontalOffset and
    /// VerticalOffset, and nothing here binds them to those.
    /// </summary>
    public static readonly DependencyProperty OffsetHorizontalProperty = DependencyProperty.Register("OffsetHorizontal", typeof(double), typeof(HelpPopupControl), new PropertyMetadata(0d));
    public static readonly DependencyProperty OffsetVerticalProperty = DependencyProperty.Register("OffsetVertical", typeof(double), typeof(HelpPopupControl), new PropertyMetadata(0d));
    /// <summary>
    /// Popup has no Background of its own, so this is a new property with a LightYellow default;
    /// the constructor binds the border's background to it.
    /// </summary>
    public static readonly DependencyProperty BackgroundProperty = DependencyProperty.Register("Background", typeof(Brush), typeof(HelpPopupControl), new PropertyMetadata(Brushes.LightYellow));

    public HelpPopupControl()
    {
      var title = new TextBlock { FontWeight = FontWeights.Bold };
      // Source = this resolves the path on this popup itself, so the binding works without any
      // DataContext.
      title.SetBinding(TextBlock.TextProperty, new System.Windows.Data.Binding(nameof(Title)) { Source = this });
      // Wrap together with MaxWidth 300 breaks long body text onto further lines instead of
      // widening the popup.
      var body = new TextBlock { TextWrapping = TextWrapping.Wrap, MaxWidth = 300 };
      body.SetBinding(TextBlock.TextProperty, new System.Windows.Data.Binding(nameof(Body)) { Source = this });
      var border = new Border { Padding = new Thickness(6), Child = new StackPanel { Children = { title, body } } };
      border.SetBinding(Border.BackgroundProperty, new System.Windows.Data.Binding(nameof(Background)) { Source = this });
      Child = border;
      // Lets a partly transparent Background brush show through instead of being drawn on an
      // opaque window.
      AllowsTransparency = true;
    }

    public string Title { get { return (string)GetValue(TitleProperty); } set { SetValue(TitleProperty, value); } }
    public string Body { get { return (string)GetValue(BodyProperty); } set { SetValue(BodyProperty, value); } }
    public string HelpAssemblyName { get { return (string)GetValue(HelpAssemblyNameProperty); } set { SetValue(HelpAssemblyNameProperty, value); } }
    public string HelpAssemblyLocation { get { return (string)GetValue(HelpAssemblyLocationProperty); } set { SetValue(HelpAssemblyLocationProperty, value); } }
    public bool AllowOnlyOne { get { return (bool)GetValue(AllowOnlyOneProperty); } set { SetValue(AllowOnlyOneProperty, value); } }
    public int ItemIndex { get { return (int)GetValue(ItemIndexProperty); } set { SetValue(ItemIndexProperty, value); } }
    public double OffsetHorizontal { get { return (double)GetValue(OffsetHorizontalProperty); } set { SetValue(OffsetHorizontalProperty, value); } }
    public double OffsetVertical { get { return (double)GetValue(OffsetVerticalProperty); } set { SetValue(OffsetVerticalProperty, value); } }
    public Brush Background { get { return (Brush)GetValue(BackgroundProperty); } set { SetValue(BackgroundProperty, value); } }
  }
}
