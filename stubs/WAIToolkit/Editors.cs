// Stand-in for the toolkit SDK's editor hooks: CytaVik.Toolkit.Editors (IViewerCommand,
// ViewerCommandImplementation) and CytaVik.Toolkit.Editors.Templates (ICommandTemplate).
using CytaVik.Toolkit.Command;

namespace CytaVik.Toolkit.Editors
{
    /// <summary>A command shown in the host's command viewer.</summary>
    public partial interface IViewerCommand
    {
    }

    /// <summary>The viewer's helper that a viewer command keeps for its command.</summary>
    public partial class ViewerCommandImplementation
    {
        public ViewerCommandImplementation(IToolkitCommand i_Command)
        {
            Command = i_Command;
        }

        public IToolkitCommand Command { get; }
    }
}

namespace CytaVik.Toolkit.Editors.Templates
{
    /// <summary>A command shown in the host's edit window through a template file of that name.</summary>
    public partial interface ICommandTemplate
    {
        string Template { get; }
    }
}
