/*
 * Design-time view model that passes a null owner command, which leaves HelpManager null.
 */
namespace MoveSet.Views.AddMoveView.Design
{
    public class DesignAddMoveViewModel : AddMoveViewModel
    {
        public DesignAddMoveViewModel()
            : base(null)
        {
        }
    }
}
