/*
 * Applies a ColorChangeShaderEffect to an element as its Effect and keeps the effect's TintColor
 * in step with the behavior's own TintColor property. A tint set before attaching is copied over
 * when OnAttached creates the effect.
 */
namespace Garrolor.Metrology.Controls.Effects
{
  using System.Windows;
  using System.Windows.Controls;
  using System.Windows.Interactivity;
  using System.Windows.Media;

  internal class ColorChangeBehavior : Behavior<UIElement>
  {
    #region Static Fields

    public static readonly DependencyProperty TintColorProperty =
      DependencyProperty.Register("TintColor", typeof(Color), typeof(ColorChangeBehavior),
      new UIPropertyMetadata(OnColorChanged));

    #endregion

    #region Fields

    private ColorChangeShaderEffect _effect;

    #endregion

    #region Public Properties

    public Color TintColor
    {
      get { return (Color)GetValue(TintColorProperty); }
      set { SetValue(TintColorProperty, value); }
    }

    #endregion

    #region Methods

    private static void OnColorChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
    {
      var behavior = i_D as ColorChangeBehavior;

      // Before OnAttached there is no effect, so the change is skipped; the value is still read
      // once the effect is created.
      if (behavior._effect == null)
      {
        return;
      }

      behavior._effect.TintColor = behavior.TintColor;
    }

    protected override void OnAttached()
    {
      _effect = new ColorChangeShaderEffect();
      AssociatedObject.Effect = _effect;
      _effect.TintColor = TintColor;
    }

    protected override void OnDetaching()
    {
      AssociatedObject.Effect = null;
    }

    #endregion
  }
}
