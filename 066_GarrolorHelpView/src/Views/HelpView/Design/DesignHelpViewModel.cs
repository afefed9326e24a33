namespace Garrolor.Help.View.Views.HelpView.Design
{
    /// <summary>
    /// Sets up styling for the Help for Design View
    /// </summary>
    public class DesignHelpViewWindowViewModel : HelpViewWindowViewModel
    {

    }

    /// <summary>
    /// Sets up styling for the Help for Design View
    /// </summary>
    public class DesignHelpViewModel : HelpViewModel
    {
        /// <summary>
        /// Fixed sample values for the designer only.
        /// </summary>
        public DesignHelpViewModel()
        {
            HelpTitleText = "This is the Help Title";
            HelpBodyText = "This is the Hel Body";
            HelpMode = ViewHelpModes.ViewHelpContent;
            Title = "Help View";
        }
    }
}
