// Stand-in for Microsoft.Shell.SingleInstance<T> and the WM message enum: the single-instance helper that 025, 108
// and 110 use beside their own ISingleInstanceApp and NativeMethods. It is outside code that is not in the code base
// and not served; this small replacement is written from its callers. It is linked into each program's project
// (Compile Include ... Link), so each program gets its own copy in its own assembly.
// The first instance of a unique name listens on a named pipe (unique name + user name); a later start connects to
// it, hands over its command-line arguments, which reach the first instance's SignalExternalCommandLineArgs on its
// dispatcher, and is told that it is not the first.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Pipes;
using System.Threading;
using System.Windows;

namespace Microsoft.Shell
{
    /// <summary>Window messages (the numbers of the Win32 WM_ constants).</summary>
    public enum WM
    {
        NULL = 0x0000,
        CREATE = 0x0001,
        DESTROY = 0x0002,
        ACTIVATE = 0x0006,
        CLOSE = 0x0010,
        QUIT = 0x0012,
        SHOWWINDOW = 0x0018,
        COPYDATA = 0x004A,
        USER = 0x0400,
    }

    /// <summary>Keeps one running instance per unique name and hands a later start's arguments to it.</summary>
    public static class SingleInstance<TApplication> where TApplication : Application, ISingleInstanceApp
    {
        private const string Delimiter = ":";
        private const int ConnectTimeout = 500; // ms

        private static string _channelName;
        private static Thread _listener;
        private static volatile bool _closing;

        /// <summary>The arguments this process was started with.</summary>
        public static IList<string> CommandLineArgs { get; private set; }

        /// <summary>
        /// True when this is the first instance of <paramref name="uniqueName"/> (it then listens for later starts);
        /// false when another one runs (this start's arguments have been handed to it).
        /// </summary>
        public static bool InitializeAsFirstInstance(string uniqueName)
        {
            CommandLineArgs = Environment.GetCommandLineArgs();
            _channelName = (uniqueName + Delimiter + Environment.UserName).Replace('\\', '_').Replace('/', '_');

            if (SignalFirstInstance(_channelName, CommandLineArgs))
            {
                return false;
            }

            _closing = false;
            _listener = new Thread(Listen) { IsBackground = true, Name = "SingleInstance " + _channelName };
            _listener.Start();
            return true;
        }

        /// <summary>Stops listening for later starts.</summary>
        public static void Cleanup()
        {
            if (_listener == null)
            {
                return;
            }

            _closing = true;
            // Wakes the listener that waits for a connection.
            SignalFirstInstance(_channelName, new string[0]);
            _listener.Join(ConnectTimeout);
            _listener = null;
        }

        private static bool SignalFirstInstance(string channelName, IList<string> args)
        {
            try
            {
                using (var client = new NamedPipeClientStream(".", channelName, PipeDirection.Out))
                {
                    client.Connect(ConnectTimeout);
                    using (var writer = new StreamWriter(client))
                    {
                        writer.WriteLine(args.Count);
                        foreach (string arg in args)
                        {
                            writer.WriteLine(arg.Replace("\r", "").Replace('\n', ' '));
                        }
                    }
                }
                return true;
            }
            catch (TimeoutException)
            {
                return false;
            }
            catch (IOException)
            {
                return false;
            }
        }

        private static void Listen()
        {
            while (!_closing)
            {
                var args = new List<string>();
                try
                {
                    using (var server = new NamedPipeServerStream(_channelName, PipeDirection.In, 1))
                    {
                        server.WaitForConnection();
                        using (var reader = new StreamReader(server))
                        {
                            int count = int.Parse(reader.ReadLine() ?? "0");
                            for (int i = 0; i < count; i++)
                            {
                                args.Add(reader.ReadLine());
                            }
                        }
                    }
                }
                catch (IOException)
                {
                    Thread.Sleep(ConnectTimeout);
                    continue;
                }

                if (!_closing)
                {
                    ActivateFirstInstance(args);
                }
            }
        }

        private static void ActivateFirstInstance(IList<string> args)
        {
            Application application = Application.Current;
            if (application == null)
            {
                return;
            }

            application.Dispatcher.BeginInvoke(new Action(() =>
            {
                if (Application.Current is TApplication app)
                {
                    app.SignalExternalCommandLineArgs(args);
                }
            }));
        }
    }
}
