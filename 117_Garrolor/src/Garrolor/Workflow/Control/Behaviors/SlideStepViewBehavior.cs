/*
 * Attaches to a ContentControl and turns its Position dependency property into a visual state
 * named "Center", "Left" or "Right" on that control. OnAttached marks the behavior as associated
 * and applies the current Position. After that, each change to Position goes through
 * OnPropertyChanged to ApplyPosition. Bottom, and any value outside the enum, leaves the visual
 * state unchanged.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using Garrolor.Workflow.Control.Enums;

namespace Garrolor.Workflow.Control.Behaviors
{
  public class SlideStepViewBehavior : Behavior<ContentControl>
  {
    public static readonly DependencyProperty PositionProperty =
      DependencyProperty.Register("Position", typeof(StepViewPosition), typeof(SlideStepViewBehavior), new PropertyMetadata(StepViewPosition.Left));

    public bool IsAssociated { get; set; }

    public StepViewPosition Position
    {
      get { return (StepViewPosition)GetValue(PositionProperty); }
      set { SetValue(PositionProperty, value); }
    }

    /// <inheritdoc cref="Behavior{T}.OnPropertyChanged"/>
    protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs i_EventArgs)
    {
      base.OnPropertyChanged(i_EventArgs);

      // Changes that arrive before attachment are ignored, because AssociatedObject is not yet
      // set; OnAttached applies whatever value Position holds by then.
      if(!IsAssociated)
        return;

      if(i_EventArgs.Property.Name.Equals("Position"))
        ApplyPosition((StepViewPosition)i_EventArgs.NewValue);
    }

    /// <inheritdoc cref="Behavior{T}.OnAttached"/>
    protected override void OnAttached()
    {
      if(AssociatedObject == null)
        return;

      IsAssociated = true;
      ApplyPosition(Position);
    }

    private void ApplyPosition(StepViewPosition i_StepViewPosition)
    {
      switch(i_StepViewPosition)
      {
        case StepViewPosition.Center:
          // Passing true asks the VisualStateManager to play the transition into the state rather
          // than jump to it.
          VisualStateManager.GoToElementState(AssociatedObject, "Center", true);
          break;

        case StepViewPosition.Left:
          VisualStateManager.GoToElementState(AssociatedObject, "Left", true);
          break;

        case StepViewPosition.Right:
          VisualStateManager.GoToElementState(AssociatedObject, "Right", true);
          break;

        // Bottom lands here, so it triggers no state change.
        default:
          break;
      }
    }
  }
}
