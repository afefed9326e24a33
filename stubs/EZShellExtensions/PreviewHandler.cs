// Stand-in for the commercial shell-extension library LogicNP.EZShellExtensions (not served) as 113's preview
// handler uses it, and for the shell side that hosts a preview handler: the handler base (a UserControl given the
// file to preview), its attribute, registration of a handler for its extensions (kept in ShellRegistry, the
// stand-in for the shell's registration), and PreviewPane, which plays Explorer's preview pane: it finds the
// handler registered for a file's extension, hosts it in a window and asks it to load the preview.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace LogicNP.EZShellExtensions
{
    [AttributeUsage(AttributeTargets.Class)]
    public class PreviewHandlerAttribute : Attribute
    {
        public PreviewHandlerAttribute(string extensions, bool surrogate, string displayName, string appId)
        {
            Extensions = extensions;
            Surrogate = surrogate;
            DisplayName = displayName;
            AppId = appId;
        }

        /// <summary>The file extensions, separated by ';' or ','.</summary>
        public string Extensions { get; }

        public bool Surrogate { get; }

        public string DisplayName { get; }

        public string AppId { get; }
    }

    public class PreviewHandler : UserControl
    {
        /// <summary>The file to preview, set by the host before the preview loads.</summary>
        public string TargetFile { get; internal set; }

        /// <summary>Loads the preview of <see cref="TargetFile"/> into the control.</summary>
        protected virtual void OnLoadPreview()
        {
        }

        internal void LoadPreview() => OnLoadPreview();

        /// <summary>Registers the handler type for the extensions its attribute names.</summary>
        public static void RegisterExtension(Type handlerType)
        {
            var attribute = (PreviewHandlerAttribute)Attribute.GetCustomAttribute(handlerType, typeof(PreviewHandlerAttribute));
            if (attribute == null)
                throw new ArgumentException(handlerType + " has no PreviewHandler attribute.");
            foreach (var extension in ShellRegistry.Split(attribute.Extensions))
                ShellRegistry.Handlers[extension] = handlerType;
        }

        public static void UnRegisterExtension(Type handlerType)
        {
            foreach (var extension in ShellRegistry.Handlers.Where(h => h.Value == handlerType).Select(h => h.Key).ToList())
                ShellRegistry.Handlers.Remove(extension);
        }
    }

    /// <summary>The shell's registration of preview handlers, by extension (lower case, with the dot).</summary>
    public static class ShellRegistry
    {
        public static Dictionary<string, Type> Handlers { get; } = new Dictionary<string, Type>();

        internal static IEnumerable<string> Split(string extensions) =>
            extensions.Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries).Select(e => e.Trim().ToLowerInvariant());
    }

    /// <summary>The preview pane: hosts the registered handler of a file in a window and loads its preview.</summary>
    public class PreviewPane : Form
    {
        public PreviewHandler Handler { get; private set; }

        public PreviewPane()
        {
            ClientSize = new System.Drawing.Size(320, 240);
            Text = "Preview";
        }

        /// <summary>Shows the preview of a file; false when no handler is registered for its extension.</summary>
        public bool Preview(string file)
        {
            if (!ShellRegistry.Handlers.TryGetValue(System.IO.Path.GetExtension(file).ToLowerInvariant(), out var type))
                return false;
            if (Handler == null || Handler.GetType() != type)
            {
                Handler?.Dispose();
                Handler = (PreviewHandler)Activator.CreateInstance(type);
                Handler.Dock = DockStyle.Fill;
                Controls.Add(Handler);
            }
            if (!Visible)
                Show();
            Handler.TargetFile = file;
            Handler.LoadPreview();
            return true;
        }
    }
}
