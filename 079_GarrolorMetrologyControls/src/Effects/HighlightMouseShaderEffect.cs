/*
 * Wraps a compiled pixel shader as a ShaderEffect and feeds it a center point, a color, a radius
 * and a brightness. The static constructor creates the single PixelShader shared by all instances,
 * registers the input sampler and four shader constants, and then points the shader at its
 * resource. Each instance constructor assigns that shared shader and pushes property values into
 * their registers.
 */
namespace Garrolor.Metrology.Controls.Effects
{
  using System;
  using System.Windows;
  using System.Windows.Media;
  using System.Windows.Media.Effects;

  public class HighlightMouseShaderEffect : ShaderEffect
  {
    #region Static Fields

    public static readonly DependencyProperty InputProperty;
    public static readonly DependencyProperty CenterProperty;
    public static readonly DependencyProperty HighlightColorProperty;
    public static readonly DependencyProperty RadiusProperty;
    public static readonly DependencyProperty BrightnessProperty;

    private static PixelShader _pixelShader;

    #endregion

    #region Constructors and Destructors

    static HighlightMouseShaderEffect()
    {
      _pixelShader = new PixelShader();
      {
        InputProperty =
          RegisterPixelShaderSamplerProperty(
            "Input",
            typeof(HighlightMouseShaderEffect),
            0);
      }
      {
        // Center goes to constant register 0 as a float2. Its default of (0.5, 0.5) is the middle
        // of the element when callers pass positions scaled to 0 to 1, as HighlightMouseBehavior
        // does.
        CenterProperty =
          DependencyProperty.Register(
            "CenterProperty",
            typeof(Point),
            typeof(HighlightMouseShaderEffect),
            new PropertyMetadata(
              new Point(0.5, 0.5),
              PixelShaderConstantCallback(0)));
      }
      {
        // Registers 1, 2 and 3 take HighlightColor as a float4 and Radius and Brightness as
        // floats, with defaults of opaque black, 0.0 and 1.0.
        HighlightColorProperty =
          DependencyProperty.Register(
            "HighlightColor",
            typeof(Color),
            typeof(HighlightMouseShaderEffect),
            new PropertyMetadata(
              Color.FromArgb(255, 0, 0, 0),
              PixelShaderConstantCallback(1)));
      }
      {
        RadiusProperty =
          DependencyProperty.Register(
            "Radius",
            typeof(double),
            typeof(HighlightMouseShaderEffect),
            new PropertyMetadata(
              0.0,
              PixelShaderConstantCallback(2)));
      }
      {
        BrightnessProperty =
          DependencyProperty.Register(
            "Brightness",
            typeof(double),
            typeof(HighlightMouseShaderEffect),
            new PropertyMetadata(
              1.0,
              PixelShaderConstantCallback(3)));
      }

      _pixelShader.UriSource =
        new Uri(
          "pack://application:,,,/Garrolor.Metrology.Controls;component/Effects/HighlightMouseShader.ps");
    }

    public HighlightMouseShaderEffect()
    {
      PixelShader = _pixelShader;

      // Property callbacks fire only on change, so these calls are what send the initial values to
      // the shader registers.
      UpdateShaderValue(InputProperty);
      UpdateShaderValue(CenterProperty);
      UpdateShaderValue(HighlightColorProperty);
      UpdateShaderValue(RadiusProperty);
    }

    #endregion

    #region Public Properties

    public Brush Input
    {
      get { return (Brush)GetValue(InputProperty); }
      set { SetValue(InputProperty, value); }
    }

    public Point Center
    {
      get { return (Point)GetValue(CenterProperty); }
      set { SetValue(CenterProperty, value); }
    }

    public Color HighlightColor
    {
      get { return (Color)GetValue(HighlightColorProperty); }
      set { SetValue(HighlightColorProperty, value); }
    }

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

    #endregion
  }
}
