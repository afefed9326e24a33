namespace CyteTix.Views.LinksView.Design
{
    /// <summary>
    /// Design-time subclass; it uses the parameterless constructor, so no services, timer or
    /// commands are set up.
    /// </summary>
    public class DesignLinksViewModel : LinksViewModel
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="DesignLinksViewModel"/> class.
        /// </summary>
        public DesignLinksViewModel()
        {
        }
    }
}
