/*
 * Design-time view model that passes a null owner command, which leaves HelpManager null.
 */
namespace MoveSet.Views.EditMoveView.Design
{
    public class DesignEditMoveViewModel : EditMoveViewModel
    {
        public DesignEditMoveViewModel()
            : base(null)
        {
        }
    }
}
