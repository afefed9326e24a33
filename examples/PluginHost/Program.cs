/*
 * Starts a WPF window with an entry list on the left and a content area filling the rest. It then
 * loads the plug-in assembly given as the only argument through MEF, which fills Plugins on a
 * Program instance. Each plug-in's menu entries are written to the console and added to the list.
 * Picking an entry opens that plug-in, closes the others and sizes it to the space beside the
 * list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using PluginContract;

namespace PluginHost
{
    /// <summary>
    /// The plug-in host's part for plug-ins exported as IPluginContract: its main window comes first (plug-ins hook
    /// Application.Current.MainWindow), then the plug-in assembly named on the command line is composed and each
    /// plug-in's menu entries (TopHeaders: menu, header, tooltip) are listed; the chosen plug-in is shown beside them.
    /// </summary>
    public class Program
    {
        /// <summary>
        /// ComposeParts fills this with every IPluginContract export in the catalog, or an empty
        /// sequence if the assembly exports none.
        /// </summary>
        [ImportMany(typeof(IPluginContract))]
        public IEnumerable<IPluginContract> Plugins { get; set; }

        [STAThread]
        public static int Main(string[] args)
        {
            // Exit code 2 marks a usage error: exactly one argument is needed, and it must name an
            // existing file.
            if (args.Length != 1 || !File.Exists(args[0]))
            {
                Console.Error.WriteLine("usage: PluginHost PLUGIN.dll");
                return 2;
            }

            // With OnMainWindowClose, closing this window ends Run even if a plug-in has opened
            // other windows.
            var application = new Application { ShutdownMode = ShutdownMode.OnMainWindowClose };
            var entries = new ListBox { Width = 220 };
            var content = new ContentControl();
            var panel = new DockPanel();
            DockPanel.SetDock(entries, Dock.Left);
            panel.Children.Add(entries);
            panel.Children.Add(content);
            var window = new Window { Title = "Plug-in host", Width = 1400, Height = 900, Content = panel };
            application.MainWindow = window;
            window.Show();

            var host = new Program();
            // Run is called inside these using blocks, so the catalog and container, and with them
            // the plug-ins, are disposed only after the window closes.
            using (var catalog = new AssemblyCatalog(Path.GetFullPath(args[0])))
            using (var container = new CompositionContainer(catalog))
            {
                container.ComposeParts(host);
                foreach (IPluginContract plugin in host.Plugins)
                {
                    Console.WriteLine($"{plugin.Id}: {plugin.TopHeaders.Count} entries");
                    foreach (var entry in plugin.TopHeaders)
                    {
                        IPluginContractInstance instance = entry.Value;
                        Console.WriteLine($"  {entry.Key} / {instance.Header} ({instance.Type}, {instance.AccessGroup}, position {instance.TopPosition}): {instance.Tooltip}");
                        // The item's Tag holds the plug-in, so a plug-in with several entries gets
                        // several items that all open it.
                        entries.Items.Add(new ListBoxItem { Content = entry.Key + " / " + instance.Header, ToolTip = instance.Tooltip, Tag = plugin });
                    }
                }

                entries.SelectionChanged += (sender, e) =>
                {
                    if (entries.SelectedItem is ListBoxItem item && item.Tag is IPluginContract plugin)
                    {
                        // Only the selected plug-in ends with Open true, so at most one plug-in is
                        // open at a time.
                        foreach (IPluginContract other in host.Plugins)
                        {
                            other.Open = other == plugin;
                        }
                        content.Content = plugin;
                        // The plug-in gets the window width minus the list's width, and the
                        // window's full height.
                        plugin.SetSize(window.ActualWidth - entries.ActualWidth, window.ActualHeight);
                    }
                };

                // Blocks until shutdown and returns the application's exit code.
                return application.Run(window);
            }
        }
    }
}
