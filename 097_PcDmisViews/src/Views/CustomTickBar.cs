/*
 * Slider tick bar that draws its own marks and degree labels from an OVC window view model, and
 * draws nothing until that model is the DataContext. It steps one slider unit at a time across the
 * model's min-to-max range, labels the start, middle and end, and picks larger marks for scaled
 * values that are multiples of ten.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using System.Globalization;
using PcDmisViewModels;

namespace PcDmisViews.Views {
  public class CustomTickBar : TickBar {
    protected override void OnRender(DrawingContext dc) {
      OVCWindowViewModel viewModel = this.DataContext as OVCWindowViewModel;
      if (viewModel == null) {
        return;
      }
      Size tickBarSize = new System.Windows.Size(this.ActualWidth, this.ActualHeight);
      int sliderParts = (int)(viewModel.MaxSliderValue - viewModel.MinSliderValue);
      // Pixel spacing per step: for width 400, range 0 to 20 and TickFrequency 1, sliderParts is
      // 20 and ticks is 20, so marks land every 20 px.
      Double ticks = tickBarSize.Width * TickFrequency / (viewModel.MaxSliderValue - viewModel.MinSliderValue);
      for (int i = 0; i <= sliderParts; i++) {
        // Integer division picks the middle: with 20 parts the middle label goes at i = 10, and
        // with 21 parts also at i = 10.
        if (i == 0 || i == sliderParts / 2 || i == sliderParts) {
          // The label is the slider value times AngleMultiplier; for example, min -10, multiplier
          // 1 and i = 0 give -10°.
          String textToWrite = Convert.ToString(Convert.ToDouble((viewModel.MinSliderValue + TickFrequency * i) * viewModel.AngleMultiplier), CultureInfo.InvariantCulture) + "°";
          var text = new FormattedText(textToWrite, CultureInfo.InvariantCulture, FlowDirection.LeftToRight, new Typeface("Verdana"), 15, Brushes.Black, VisualTreeHelper.GetDpi(this).PixelsPerDip);
          // The start mark is nudged half a pixel right, and the end mark one pixel left.
          if (i == 0) dc.DrawText(new FormattedText("|", CultureInfo.InvariantCulture, FlowDirection.LeftToRight, new Typeface(new System.Windows.Media.FontFamily("Verdana"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), 18, System.Windows.Media.Brushes.Black, VisualTreeHelper.GetDpi(this).PixelsPerDip), new Point(ticks * i + 0.5, -5));
          if (i == sliderParts) dc.DrawText(new FormattedText("|", CultureInfo.InvariantCulture, FlowDirection.LeftToRight, new Typeface(new System.Windows.Media.FontFamily("Verdana"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), 18, System.Windows.Media.Brushes.Black, VisualTreeHelper.GetDpi(this).PixelsPerDip), new Point(ticks * i - 1, -5));
          if (i == sliderParts / 2) dc.DrawText(new FormattedText("|", CultureInfo.InvariantCulture, FlowDirection.LeftToRight, new Typeface(new System.Windows.Media.FontFamily("Verdana"), FontStyles.Normal, FontWeights.Bold, FontStretches.Normal), 18, System.Windows.Media.Brushes.Black, VisualTreeHelper.GetDpi(this).PixelsPerDip), new Point(ticks * i, -5));
          dc.DrawText(text, new Point(ticks * i, 15));
        }
        else if (viewModel.AngleMultiplier < 10 && Math.Abs((int)((viewModel.MinSliderValue + TickFrequency * i) * viewModel.AngleMultiplier)) % 10 == 0) {
          dc.DrawText(new FormattedText("|", CultureInfo.InvariantCulture, FlowDirection.LeftToRight, new Typeface(new System.Windows.Media.FontFamily("Verdana"), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal), 20, System.Windows.Media.Brushes.Black, VisualTreeHelper.GetDpi(this).PixelsPerDip), new Point(ticks * i, -10));
        }
        else {
          dc.DrawText(new FormattedText("|", CultureInfo.InvariantCulture, FlowDirection.LeftToRight, new Typeface("Verdana"), 15, System.Windows.Media.Brushes.Black, VisualTreeHelper.GetDpi(this).PixelsPerDip), new Point(ticks * i, -10));
        }
      }
    }
  }
}
