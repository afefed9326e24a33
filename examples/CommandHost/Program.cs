/*
 * Stands in for a measuring host around one command, with exit code 0 on success, 1 on failure and
 * 2 on wrong usage. Main checks the arguments and turns format and missing-file errors into exit
 * code 1. Run makes the command assembly's folder a source for its dependencies and loads the
 * input file into a fresh HostCommandManager. It then creates the command from the first concrete
 * factory that offers the creation GUID. Host drives the command in a fixed order: saved values,
 * dialog, printed values, execution with queued moves, and finally the machine and the values once
 * more.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Serialization;
using WAIToolkit.StandIn;

namespace CommandHost
{
    /// <summary>
    /// Does the measuring host's part for one custom command and no more: loads the command
    /// assembly, finds its factory, creates the command by its creation GUID at the end of a part
    /// program read from the input file, opens its dialog, executes it and prints what it asked of
    /// the machine.
    /// Usage: CommandHost.exe command-assembly.dll creation-GUID [input-file]
    /// </summary>
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            // With fewer than two arguments only the usage line is printed, with exit code 2.
            if (args.Length < 2)
            {
                Console.WriteLine("usage: CommandHost.exe command-assembly.dll creation-GUID [input-file]");
                return 2;
            }
            try
            {
                // A malformed GUID makes the Guid constructor throw FormatException, which the
                // filter below turns into exit code 1.
                return Run(args[0], new Guid(args[1]), args.Length > 2 ? args[2] : null);
            }
            catch (Exception e) when (e is FormatException || e is FileNotFoundException || e is DirectoryNotFoundException)
            {
                Console.WriteLine("error: " + e.Message);
                return 1;
            }
        }

        public static int Run(string i_Assembly, Guid i_CreationGUID, string i_InputFile)
        {
            string assemblyPath = Path.GetFullPath(i_Assembly);
            string assemblyFolder = Path.GetDirectoryName(assemblyPath);
            // Dependencies are looked up by simple name as a .dll beside the command assembly;
            // returning null leaves the load to fail as usual. The handler is registered before
            // any of the assembly's types are touched.
            AppDomain.CurrentDomain.AssemblyResolve += (sender, e) =>
            {
                string candidate = Path.Combine(assemblyFolder, new AssemblyName(e.Name).Name + ".dll");
                return File.Exists(candidate) ? Assembly.LoadFrom(candidate) : null;
            };
            Assembly assembly = Assembly.LoadFrom(assemblyPath);

            using (HostCommandManager manager = new HostCommandManager())
            {
                // Without an input file the HostInput is empty: no steps, no saved values, no
                // earlier moves, and the dialog still opens.
                HostInput input = i_InputFile == null ? new HostInput() : HostInput.Load(i_InputFile, manager);
                HostExecutionManager machine = manager.PartProgram.Execution;

                // The host asks every factory of the assembly for its creation infos.
                bool unloadable = false;
                // The first factory whose creation infos contain the GUID wins, because every path
                // after a match returns; later factories are never asked.
                foreach (Type type in LoadableTypes(assembly).Where(IsFactory))
                {
                    // CreateInstance needs a public parameterless constructor on the factory.
                    BaseCommandFactory factory = (BaseCommandFactory)Activator.CreateInstance(type);
                    ICommandCreationInfo info;
                    try
                    {
                        info = factory.CreationInfos.FirstOrDefault(i => i.CreationGUID == i_CreationGUID);
                    }
                    catch (Exception e) when (IsLoadFailure(e))
                    {
                        Console.WriteLine("Can't create the commands of {0} here: {1}", type.FullName, e.Message);
                        // A factory that fails to load is skipped. The flag suppresses the "no
                        // factory registers" message below, because the GUID may belong to the
                        // skipped factory.
                        unloadable = true;
                        continue;
                    }
                    if (info == null)
                    {
                        continue;
                    }
                    Console.WriteLine("Factory {0}: {1}", type.FullName, Describe(info));
                    IToolkitCommand command;
                    try
                    {
                        command = manager.Create(factory, i_CreationGUID);
                    }
                    catch (Exception e) when (IsLoadFailure(e))
                    {
                        // Under Mono a command that builds a WPF dialog can't be created (no WPF here).
                        Console.WriteLine("Can't create the command \"{0}\" here: {1}", info.TypeDescription, e.Message);
                        // A creation failure ends the run with 1 instead of trying other
                        // factories.
                        return 1;
                    }
                    if (command == null)
                    {
                        Console.WriteLine("The factory made no command.");
                        return 1;
                    }
                    Console.WriteLine("Created {0} \"{1}\" ({2})", command.GetType().FullName, command.ID, command.Get("TypeDescription"));
                    return Host(command, input, machine, assemblyFolder);
                }
                // Reached when no factory matched; the exit code is 1 either way, only the message
                // depends on the flag.
                if (!unloadable)
                {
                    Console.WriteLine("No factory in {0} registers creation GUID {1}.", assembly.GetName().Name, i_CreationGUID);
                }
                return 1;
            }
        }

        /// <summary>
        /// Saved values come before the dialog, so the dialog sees them; values are printed before
        /// execution and again after it, so changes made by execution show.
        /// </summary>
        private static int Host(IToolkitCommand i_Command, HostInput i_Input, HostExecutionManager i_Machine, string i_AssemblyFolder)
        {
            // Saved values are loaded as when the host reads a saved command, then the command repairs them.
            if (i_Input.StoredValues.Count > 0)
            {
                Command command = (Command)i_Command;
                foreach (KeyValuePair<string, object> value in i_Input.StoredValues)
                {
                    // Keys the command already has are overwritten; unknown keys are added with
                    // metadata named after the key.
                    if (command.Contains(value.Key)) command.Set(value.Key, value.Value);
                    else command.Add(value.Value, new ToolkitMetaData(value.Key));
                }
                ((ISerializationListener)i_Command).DoAfterDeserialization();
                Console.WriteLine("Loaded {0} saved values, then DoAfterDeserialization.", i_Input.StoredValues.Count);
            }

            // The script is built from the input's dialog steps and disposed when the dialog and
            // execution stages end.
            using (DialogScript script = new DialogScript(i_Input.Steps))
            {
                // The nodialog flag is tested first, so it wins even when the command has a
                // dialog.
                if (!i_Input.OpenDialog)
                {
                    Console.WriteLine("Dialog: not opened (nodialog).");
                }
                else if (i_Command is IDialog)
                {
                    ToolkitForm dialog = ((IDialog)i_Command).Dialog;
                    Console.WriteLine("Dialog: Windows Forms {0}{1}", dialog.GetType().FullName, script.HasSteps ? " (steps from the input file)" : " (waiting for the user)");
                    ShowUntilHidden(dialog);
                    Console.WriteLine("Dialog hidden, FormAccepted = {0}", dialog.FormAccepted);
                }
                else if (IsWpfDialog(i_Command))
                {
                    Console.WriteLine("Dialog: WPF ({0}.Dialog), named only: WPF does not run here.", i_Command.GetType().Name);
                }
                else
                {
                    Console.WriteLine("Dialog: none; the command is edited through its template.");
                }

                PrintValues(i_Command, i_AssemblyFolder);

                if (i_Command is IExecute)
                {
                    IExecute execute = (IExecute)i_Command;
                    Console.WriteLine("Execute:");
                    // Executing is true while the earlier moves are queued and the execute hooks
                    // run. The earlier moves go first, so the command finds them already queued.
                    // The pending count is printed between DoExecute and DoAfterExecute.
                    i_Machine.Executing = true;
                    foreach (KeyValuePair<Point3, double> move in i_Input.MovesBefore)
                    {
                        i_Machine.MoveMachine(move.Key, move.Value);
                    }
                    execute.DoBeforeExecute();
                    execute.DoExecute(i_Machine);
                    Console.WriteLine("  after DoExecute: {0} machine request(s) still queued", i_Machine.Pending);
                    execute.DoAfterExecute();
                    if (i_Command is ICommandBranches)
                    {
                        Console.WriteLine("  branches: {0}", ((ICommandBranches)i_Command).CommandBranches);
                    }
                    i_Machine.Executing = false;
                    // The machine is printed only after this wait returns.
                    i_Machine.WaitForAllObjectsToExecute();
                    PrintMachine(i_Command, i_Machine);
                    PrintValues(i_Command, i_AssemblyFolder);
                }
            }
            return 0;
        }

        /// <summary>
        /// Shows the command's dialog and waits until it hides itself, as the dialogs expect: they
        /// hide (never close) on OK or Cancel and are shown again the next time.
        /// </summary>
        private static void ShowUntilHidden(Form i_Dialog)
        {
            // The context has no main form, so the loop does not depend on the dialog closing. The
            // handler ends it as soon as the dialog turns invisible; the VisibleChanged raised by
            // Show with Visible true is ignored.
            ApplicationContext context = new ApplicationContext();
            EventHandler hidden = (sender, e) =>
            {
                if (!i_Dialog.Visible)
                {
                    context.ExitThread();
                }
            };
            i_Dialog.VisibleChanged += hidden;
            i_Dialog.Show();
            Application.Run(context);
            // Removing the handler keeps a later show of the same dialog from calling ExitThread
            // on a context that no longer runs.
            i_Dialog.VisibleChanged -= hidden;
        }

        /// <summary>The assembly's types; under Mono its WPF types (no WPF here) are left out.</summary>
        private static IEnumerable<Type> LoadableTypes(Assembly i_Assembly)
        {
            try
            {
                return i_Assembly.GetTypes();
            }
            catch (ReflectionTypeLoadException e)
            {
                // On a partial load, Types holds null for each type that failed, so only the
                // loaded types are returned.
                return e.Types.Where(t => t != null);
            }
        }

        /// <summary>A command factory; a type that does not load here (one built on WPF under Mono) is skipped.</summary>
        private static bool IsFactory(Type i_Type)
        {
            try
            {
                // Abstract factories are excluded because CreateInstance can't build them;
                // resolving base types can throw TypeLoadException, which counts as not a factory.
                return typeof(BaseCommandFactory).IsAssignableFrom(i_Type) && !i_Type.IsAbstract;
            }
            catch (TypeLoadException)
            {
                return false;
            }
        }

        /// <summary>A type or assembly that can't be loaded here (WPF under Mono).</summary>
        private static bool IsLoadFailure(Exception e)
        {
            return e is TypeLoadException || e is FileNotFoundException || e is BadImageFormatException;
        }

        private static bool IsWpfDialog(IToolkitCommand i_Command)
        {
            // Compared by name so that no WPF type is loaded.
            return i_Command.GetType().GetInterfaces().Any(i => i.FullName == "CytaVik.Toolkit.Command.Optional.IWPFDialog");
        }

        private static string Describe(ICommandCreationInfo i_Info)
        {
            // MajorWord, CreationType and HelpContextID are printed only when the info is a
            // NewCommandCreationInfo.
            NewCommandCreationInfo info = i_Info as NewCommandCreationInfo;
            string text = string.Format("\"{0}\" menu \"{1}\", ID prefix \"{2}\"", i_Info.TypeDescription, i_Info.MenuName, i_Info.IdPrefix);
            if (info != null)
            {
                text += string.Format(", major word {0}, {1}, help {2}", info.MajorWord, info.CreationType, info.HelpContextID);
            }
            return text;
        }

        private static void PrintMachine(IToolkitCommand i_Command, HostExecutionManager i_Machine)
        {
            foreach (MachineRequest request in i_Machine.Requests)
            {
                Console.WriteLine("  machine: {0}", request);
            }
            Console.WriteLine("  machine position: ({0})", i_Machine.Position);
            foreach (ShownError error in i_Machine.Errors)
            {
                Console.WriteLine("  error shown: {0} (type {1}, code {2})", error.Message, error.Type, error.Code);
            }
            // Reached through the command's manager and part program; printed only when non-empty.
            string status = ((Command)i_Command).CommandManager.PartProgramManager.CurrentSettings.StatusMessage;
            if (!string.IsNullOrEmpty(status))
            {
                Console.WriteLine("  status message: {0}", status);
            }
        }

        /// <summary>The command's stored values, and its edit-window lines from its template.</summary>
        private static void PrintValues(IToolkitCommand i_Command, string i_AssemblyFolder)
        {
            Command command = (Command)i_Command;
            Console.WriteLine("Stored values: " + string.Join("; ", command.Keys.Select(k => k + "=" + Format(command.Get(k)))));
            ICommandTemplate template = i_Command as ICommandTemplate;
            if (template == null)
            {
                return;
            }
            // Templates are looked up in a Templates folder beside the command assembly; each Line
            // element under the root is rendered in document order.
            string path = Path.Combine(i_AssemblyFolder, "Templates", template.Template);
            if (!File.Exists(path))
            {
                Console.WriteLine("Template {0}: not found", template.Template);
                return;
            }
            foreach (XElement line in XDocument.Load(path).Root.Elements("Line"))
            {
                Console.WriteLine("Edit window: " + RenderLine(line.Value, command));
            }
        }

        /// <summary>Puts each {Key} of a template line's text as the command's stored value.</summary>
        public static string RenderLine(string i_Line, Command i_Command)
        {
            // Scans left to right and replaces each {Key} with the formatted value. For example,
            // "Dia {D} mm" with D = 10.5 gives "Dia 10.5 mm". The first '}' after a '{' ends the
            // key, so "{a{b}" reads the key "a{b". A '{' with no '}' after it, or a stray '}', is
            // copied as plain text.
            System.Text.StringBuilder text = new System.Text.StringBuilder();
            int at = 0;
            while (at < i_Line.Length)
            {
                int open = i_Line.IndexOf('{', at);
                int close = open < 0 ? -1 : i_Line.IndexOf('}', open);
                if (close < 0)
                {
                    text.Append(i_Line.Substring(at));
                    break;
                }
                text.Append(i_Line, at, open - at);
                text.Append(Format(i_Command.Get(i_Line.Substring(open + 1, close - open - 1))));
                at = close + 1;
            }
            return text.ToString();
        }

        private static string Format(object i_Value)
        {
            if (i_Value == null) return string.Empty;
            // Up to 8 decimals without trailing zeros, in the invariant culture: 2.50 prints "2.5"
            // and 0.000000001 prints "0".
            if (i_Value is double) return ((double)i_Value).ToString("0.########", CultureInfo.InvariantCulture);
            // Tested before IEnumerable, because a string is also an IEnumerable of chars and
            // would otherwise print as a list.
            if (i_Value is string) return (string)i_Value;
            // Items are formatted recursively, so a list of "a" and "b" prints "[a | b]" and
            // nested lists nest their brackets.
            if (i_Value is IEnumerable) return "[" + string.Join(" | ", ((IEnumerable)i_Value).Cast<object>().Select(Format)) + "]";
            return i_Value.ToString();
        }
    }
}
