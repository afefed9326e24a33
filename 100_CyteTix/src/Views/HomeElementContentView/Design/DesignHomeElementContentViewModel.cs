namespace CyteTix.Views.HomeElementContentView.Design
{
    /// <summary>
    /// Design-time instance built without an active tab view model, so ActiveTabViewModel is null.
    /// </summary>
    public class DesignHomeElementContentViewModel : HomeElementContentViewModel
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="DesignHomeElementContentViewModel"/> class.
        /// </summary>
        public DesignHomeElementContentViewModel()
        {
        }
    }
}
