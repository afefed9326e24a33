/*
 * Lists where a step view sits; only Left, Center and Right map to visual states.
 */
namespace Garrolor.Workflow.Control.Enums
{
  public enum StepViewPosition
  {
    Left = 0,
    Center = 1,
    Right = 2,
    Bottom = 3
  };
}
