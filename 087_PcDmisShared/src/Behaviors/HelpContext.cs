using System.Windows;
using System.Windows.Interactivity;

namespace PcDmisShared.Behaviors
{
    /// <summary>
    /// Marks the view that the host's help is given for; the hosted dialogs' XAML attaches it
    /// (or holds it as a resource) by name only.
    /// </summary>
    public class HelpContext : Behavior<DependencyObject>
    {
    }
}
