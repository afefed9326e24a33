/*
 * Wraps a compiled pixel shader loaded from the assembly's resources as a ShaderEffect with one
 * input sampler and one tint color constant. The static constructor loads the shader once and
 * registers both dependency properties, and every instance then points at that shared PixelShader.
 * The instance constructor pushes the current property values into the shader registers, so the
 * registers hold the defaults before any property is set.
 */
namespace Garrolor.Metrology.Controls.Effects
{
  using System;
  using System.Windows;
  using System.Windows.Media;
  using System.Windows.Media.Effects;

  public class ColorChangeShaderEffect : ShaderEffect
  {
    #region Static Fields

    public static readonly DependencyProperty InputProperty;
    public static readonly DependencyProperty TintColorProperty;

    private static PixelShader _pixelShader;

    #endregion

    #region Constructors and Destructors

    static ColorChangeShaderEffect()
    {
      _pixelShader = new PixelShader();

      _pixelShader.UriSource =
        new Uri(
          "pack://application:,,,/Garrolor.Metrology.Controls;component/Effects/ColorChangeShader.ps");

      Type type = typeof(ColorChangeShaderEffect);

      {
        InputProperty = RegisterPixelShaderSamplerProperty(
          "Input",
          type,
          0);
      }

      {
        var defaultValue =
          Color.FromArgb(255, 0, 0, 0);

        const int registerIndex = 0;

        // The callback copies each new TintColor into constant register 0 as a float4; the default
        // is opaque black.
        TintColorProperty =
          DependencyProperty.Register(
            "TintColor",
            typeof(Color),
            type,
            new PropertyMetadata(
              defaultValue,
              PixelShaderConstantCallback(registerIndex)));
      }
    }

    public ColorChangeShaderEffect()
    {
      PixelShader = _pixelShader;

      UpdateShaderValue(InputProperty);
      UpdateShaderValue(TintColorProperty);
    }

    #endregion

    #region Public Methods and Operators

    /// <summary>
    /// These hide the base clones only to return the concrete type; the Freezable machinery does
    /// the copying.
    /// </summary>
    public new ColorChangeShaderEffect Clone()
    {
      return (ColorChangeShaderEffect)base.Clone();
    }

    public new ColorChangeShaderEffect CloneCurrentValue()
    {
      return (ColorChangeShaderEffect)base.CloneCurrentValue();
    }

    #endregion

    #region Methods

    protected override Freezable CreateInstanceCore()
    {
      return new ColorChangeShaderEffect
             {
               PixelShader = _pixelShader
             };
    }

    #endregion

    #region Public Properties

    public Brush Input
    {
      get { return (Brush)GetValue(InputProperty); }
      set { SetValue(InputProperty, value); }
    }

    public Color TintColor
    {
      get { return (Color)GetValue(TintColorProperty); }
      set { SetValue(TintColorProperty, value); }
    }

    #endregion
  }
}
