/*
 * Lights up the area under the mouse pointer by installing a HighlightMouseShaderEffect on the
 * element and feeding it the pointer position. Mouse events are hooked on attach. Entering sets
 * the effect's brightness, moving updates the center and the settings, and leaving sets brightness
 * to zero and stops move tracking until the next enter. Changes to Radius, Brightness or
 * HighlightColor are forwarded whenever an effect exists.
 */
namespace Garrolor.Metrology.Controls.Effects
{
  using System.Windows;
  using System.Windows.Controls;
  using System.Windows.Input;
  using System.Windows.Interactivity;
  using System.Windows.Media;

  public class HighlightMouseBehavior : Behavior<FrameworkElement>
  {
    #region Static Fields

    public static readonly DependencyProperty RadiusProperty =
      DependencyProperty.Register("Radius", typeof(double), typeof(HighlightMouseBehavior),
      new UIPropertyMetadata(OnChanged));

    public static readonly DependencyProperty BrightnessProperty =
      DependencyProperty.Register("Brightness", typeof(double), typeof(HighlightMouseBehavior),
      new UIPropertyMetadata(OnChanged));

    public static readonly DependencyProperty HighlightColorProperty =
      DependencyProperty.Register("HighlightColor", typeof(Color), typeof(HighlightMouseBehavior),
      new UIPropertyMetadata(OnChanged));

    #endregion

    #region Fields

    private HighlightMouseShaderEffect _effect;

    #endregion

    #region Public Properties

    public double Radius
    {
      get { return (double)GetValue(RadiusProperty); }
      set { SetValue(RadiusProperty, value); }
    }

    public double Brightness
    {
      get { return (double)GetValue(BrightnessProperty); }
      set { SetValue(BrightnessProperty, value); }
    }

    public Color HighlightColor
    {
      get { return (Color)GetValue(HighlightColorProperty); }
      set { SetValue(HighlightColorProperty, value); }
    }

    #endregion

    #region Methods

    protected override void OnAttached()
    {
      AssociatedObject.MouseEnter += AssociatedObject_MouseEnter;
      AssociatedObject.MouseLeave += AssociatedObject_MouseLeave;
      AssociatedObject.MouseMove += AssociatedObject_MouseMove;

      _effect = new HighlightMouseShaderEffect();

      AssociatedObject.Effect = _effect;
    }

    protected override void OnDetaching()
    {
      AssociatedObject.MouseEnter -= AssociatedObject_MouseEnter;
      AssociatedObject.MouseLeave -= AssociatedObject_MouseLeave;
      AssociatedObject.MouseMove -= AssociatedObject_MouseMove;

      _effect = null;
    }

    private void AssociatedObject_MouseLeave(object sender, MouseEventArgs e)
    {
      AssociatedObject.MouseMove -= AssociatedObject_MouseMove;
      _effect.Brightness = 0.0;
    }

    private void AssociatedObject_MouseEnter(object sender, MouseEventArgs e)
    {
      // Removing before adding leaves exactly one MouseMove subscription whether or not one was
      // already in place, because removing a handler that is not attached does nothing.
      AssociatedObject.MouseMove -= AssociatedObject_MouseMove;
      AssociatedObject.MouseMove += AssociatedObject_MouseMove;
      _effect.Brightness = Brightness;
    }

    private void AssociatedObject_MouseMove(object i_Sender, MouseEventArgs i_E)
    {
      Point point =
        i_E.GetPosition(AssociatedObject);

      // Scales the position to the element's size so the shader receives 0 to 1 coordinates: a
      // point at (50, 20) on a 200 by 100 element becomes (0.25, 0.2). A zero width or height
      // gives infinity or NaN instead of an exception.
      point.X /= AssociatedObject.ActualWidth;
      point.Y /= AssociatedObject.ActualHeight;

      _effect.Center = point;
      _effect.HighlightColor = HighlightColor;
      _effect.Radius = Radius;
      _effect.Brightness = Brightness;
    }

    private static void OnChanged(DependencyObject d,
                                  DependencyPropertyChangedEventArgs e)
    {
      var target = d as HighlightMouseBehavior;

      // Before the first attach, and after detaching, there is no effect, so the change is
      // dropped. Otherwise all three values are pushed, Brightness included, even when the pointer
      // is outside the element.
      if (target._effect == null)
      {
        return;
      }

      target._effect.HighlightColor = target.HighlightColor;
      target._effect.Radius = target.Radius;
      target._effect.Brightness = target.Brightness;
    }

    #endregion
  }
}
