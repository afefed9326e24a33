using System;
using System.Reflection;
using System.Runtime.Serialization;
using CytaVik.Toolkit.Command;
using WAIToolkit.StandIn;

namespace WAIToolkit.StandIn.Tests
{
    /// <summary>
    /// A custom command's own constructor builds its WPF dialog, which can't be built under Mono. This runs the
    /// toolkit's Command constructor on the command (its values declared by its InitializeData, as the host's
    /// creation does) without the dialog, and adds it to the part program.
    /// </summary>
    public static class CommandWithoutDialog
    {
        public static T Create<T>(HostCommandManager i_Manager, Guid i_CreationGUID, string i_ID = "") where T : Command
        {
            T command = (T)FormatterServices.GetUninitializedObject(typeof(T));
            typeof(Command).GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic, null,
                    new[] { typeof(Guid), typeof(Guid), typeof(ICommandManager), typeof(string) }, null)
                .Invoke(command, new object[] { i_CreationGUID, Guid.NewGuid(), i_Manager, i_ID });
            i_Manager.Add(command);
            return command;
        }
    }
}
