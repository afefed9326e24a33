/*
 * Hosts the geometric tolerance editor around a shared MainWindowModel. The constructor gives the
 * model callbacks into the feature control. The Loaded handler syncs selection and modifier state
 * with the service's events suppressed, then marks the service loaded. Window events feed back
 * into the model: Enter on the description tab adds a description, special-character buttons type
 * into the selected description, and a prompt guards the advanced-modifier check box. Unloading
 * tears down both feature trees, and closing disposes the feature control.
 */
namespace GeometricToleranceView.Views
{
  using DimensionSharedViews.Models;
  using DimensionSharedViews.Views;
  using Garrolor.Metrology.Controls;
  using Garrolor.Metrology.Controls.Extensions;
  using System;
  using System.Collections.Generic;
  using System.Linq;
  using System.Windows;
  using System.Windows.Controls;
  using System.Windows.Input;
  using WindowsPresentation = System.Windows;

  /// <summary>
  /// Interaction logic for GeometricToleranceWindow.xaml
  /// </summary>
  public partial class GeometricToleranceWindow : WindowsPresentation.Window, IDisposable
  {
    public GeometricToleranceWindow(MainWindowModel i_MainViewModel)
    {
      this.WindowModel = i_MainViewModel;
      // These lambdas read FeatureControl only when invoked, so they reach the control that
      // InitializeComponent creates below.
      this.WindowModel.UpdateCanMove = () => this.FeatureControl.UpdateCanMove();
      this.WindowModel.ClearFeatureSelections = () => this.FeatureControl.ClearSelectedItemsAndNotify();

      this.InitializeComponent();
      this.Loaded += (inSender, inArgs) =>
      {
        this.FeatureControl.UpdateCanMove();

        // The service raises no events while the initial selection and modifier state are
        // recomputed.
        GeometricToleranceViewService.Instance.InvokeWithoutRaisingEvent(() =>
        {
            this.WindowModel.FeatureSelectionsChanged();
            this.WindowModel.UpdateIsAdvancedModifier();
        });

        // Passing true for handledEventsToo keeps this handler running even if the check box marks
        // the mouse-up handled. It acts only when the box is checked and advanced modifiers exist.
        // A Cancel answer changes nothing here.
        AdvancedModifierCheckBox.AddHandler(PreviewMouseLeftButtonUpEvent, new RoutedEventHandler((object sender, WindowsPresentation.RoutedEventArgs args) =>
        {
          if (HasAdvancedModifier())
          {
            if ((sender as CheckBox) is CheckBox checkBox && checkBox.IsChecked.GetValueOrDefault(false))
            {
                if (MessageBox.Show(PcDmisShared.Properties.Resources.ClearModifiers, "PC-DMIS", MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.OK)
                    checkBox.IsChecked = false;
            }
          }
        }), true);

        // The flag is cleared again in GeometricToleranceWindow_Unloaded.
        GeometricToleranceViewService.Instance.IsLoaded = true;
      };

      this.Unloaded += new RoutedEventHandler(this.GeometricToleranceWindow_Unloaded);
      this.SizeChanged += new SizeChangedEventHandler(this.GeometricToleranceWindow_SizeChanged);
      this.Closed += (sender, arg) => { this.Dispose(); };

      this.PreviewKeyDown += GeometricToleranceWindow_PreviewKeyDown;
    }

      private void GeometricToleranceWindow_PreviewKeyDown(object sender, KeyEventArgs e)
      {
          // Enter adds an empty description only on the description tab, and marking the key
          // handled stops other handlers from also processing it.
          if (DescriptionTab.IsSelected == false) return;

          if (e.Key == Key.Return)
          {
              WindowModel.AddDescription("");
              e.Handled = true;
          }
      }

      private bool HasAdvancedModifier()
    {
      // Only the first frame is checked, and having no frame gives false.
      FeatCtrlFrame featureControlFrame = WindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.FirstOrDefault();
      if (featureControlFrame != null)
      {
          Func<FeatCtrlFrameDatum, bool> hasAdvancedModifier = (FeatCtrlFrameDatum d) =>
        {
          var hasPositiveBaseDimensionalSize = false;
          // BoundarySize "2.5" counts as advanced, while "0" or "abc" does not.
          if (Double.TryParse(d.BoundarySize, out var boundarySize))
          {
            hasPositiveBaseDimensionalSize = boundarySize > 0;
          }

          // The translation flag clashes with the symbol when an ASME translation has the
          // Translation symbol, or an ISO translation has any other symbol.
          var hasExclusiveTranslations = (d.HasASMETranslation && d.TranslationSymbol == TranslationSymbolType.Translation) ||
                                         (d.HasISOTranslation && d.TranslationSymbol != TranslationSymbolType.Translation);

          return hasPositiveBaseDimensionalSize || hasExclusiveTranslations;
        };

        // Segments without a FeatCtrlFrameSegment are skipped.
        return featureControlFrame.Segments.Select(s => s.FeatCtrlFrameSegment).Where(s => s is not null).Select(s => new { s.DatumA, s.DatumB, s.DatumC }).Any(d => hasAdvancedModifier(d.DatumA) || hasAdvancedModifier(d.DatumB) || hasAdvancedModifier(d.DatumC));
      }

      return false;
    }

    private void GeometricToleranceWindow_Unloaded(object sender, RoutedEventArgs e)
    {
      // Both feature lists lose every parent and child link, are emptied, and are set to null.
      foreach (var item in WindowModel.ListItems.OfType<FeatureViewItem>())
      {
        this.ClearItem(item);
      }
      WindowModel.ListItems.Clear();
      WindowModel.ListItems = null;

      foreach (var item in WindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>())
      {
        this.ClearItem(item);
      }
      WindowModel.DatumDefinitionViewModel.ListItems.Clear();
      WindowModel.DatumDefinitionViewModel.ListItems = null;
      GeometricToleranceViewService.Instance.IsLoaded = false;
    }

    /// <summary>
    /// Recursion runs depth first, so children are detached before their parent, and a null
    /// Children collection ends a branch.
    /// </summary>
    private void ClearItem(FeatureViewItem item)
    {
      if (item.Children is not null)
      {
        foreach (var child in item.Children.OfType<FeatureViewItem>())
        {
          this.ClearItem(child);
        }
      }

      item.Parent = null;
      item.Children?.Clear();
      item.Children = null;
    }

    private void GeometricToleranceWindow_SizeChanged(object sender, SizeChangedEventArgs e)
    {
      // Keeps the four note text blocks as wide as the editor border once the window has loaded.
      if (this.IsLoaded == true)
      {
        this.CadWarningTextBlock.Width = this.EditorBorder.ActualWidth;
        this.InterpretationNotesTextBlock.Width = this.EditorBorder.ActualWidth;
        this.ValidationTextBlock.Width = this.EditorBorder.ActualWidth;
        this.DatumNotesTextBlock.Width = this.EditorBorder.ActualWidth;

      }

    }

    private void _FeatureControlFrameEditor_OnSizeChanged(object inSender, SizeChangedEventArgs inE)
    {
      // Forces a synchronous layout pass after the editor resizes.
      this.UpdateLayout();
    }

    public MainWindowModel WindowModel { get; }

    public void Dispose()
    {
      // Runs from the Closed handler wired in the constructor.
      FeatureControl?.Dispose();
      GC.SuppressFinalize(this);
    }

    private void SpecialDescriptionCharacterBtnClick(object sender, RoutedEventArgs e)
    {
      if ((sender as Button) is Button button)
      {
          // Finds the first description view whose Description is selected and inserts the
          // button's content there. If none is selected, nothing is inserted.
          var selected = ItemsControlDescriptions
              .GetVisualDescendants()
              .Where(d => d is DimensionDescriptionView)
              .Select(d => d as DimensionDescriptionView)
              .FirstOrDefault(d => d.DataContext is Description x && x.IsSelected);

          selected?.InsertText(button.Content.ToString());
      }
    }
  }
}
