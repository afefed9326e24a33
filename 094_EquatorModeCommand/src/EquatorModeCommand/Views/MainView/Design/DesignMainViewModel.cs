namespace EquatorModeCommand.Views.MainView.Design
{
       /// <summary>
       /// Use for blend UI designer.
       /// </summary>
    public class DesignMainViewModel : MainViewModel
    {
        /// <summary>
        /// A null owner command makes checkInEditMode, readFromCommand and saveToCommand do
        /// nothing.
        /// </summary>
        public DesignMainViewModel() : base(null)
        {
        }

    }
}
