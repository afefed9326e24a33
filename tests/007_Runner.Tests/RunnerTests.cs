/*
 * Runs methods of Gauge in a separate Runner.exe process under mono and checks what comes back
 * over a named pipe. Each call opens an inbound pipe server, passes the type, the method name, the
 * pipe name and LosFormatter-encoded arguments on the command line, then reads one JSON object and
 * the exit code. The three tests cover a returned value, a void method and a thrown exception.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Pipes;
using System.Linq;
using System.Web.UI;
using Newtonsoft.Json.Linq;
using Xunit;

/// <summary>
/// Target type that the runner loads by its assembly-qualified name. Fail is declared to return
/// double but always throws, which gives the error path.
/// </summary>
public class Gauge
{
    public double Deviation(double nominal, double measured) => measured - nominal;
    public double Fail(string reason) => throw new InvalidOperationException(reason);
    public void Reset() { }
}

public class RunnerTests
{
    // What a caller does: open the pipe, start Runner.exe with the type, method, pipe name and the
    // LosFormatter-serialized parameters, read the JSON answer and the exit code.
    private static (int exitCode, JObject answer) Call(string method, params object[] parameters)
    {
        // A fresh GUID in the "N" form (32 hex digits, no hyphens) keeps each call's pipe name
        // unique.
        string pipe = "runner-" + Guid.NewGuid().ToString("N");
        var lf = new LosFormatter();
        var args = new[] { typeof(Gauge).AssemblyQualifiedName, method, pipe }.Concat(parameters.Select(p =>
        {
            var writer = new StringWriter();
            lf.Serialize(writer, p);
            return writer.ToString();
        }));
        using (var server = new NamedPipeServerStream(pipe, PipeDirection.In))
        {
            // Each argument is wrapped in double quotes so a value with spaces, such as the
            // assembly-qualified name, stays one argument.
            var start = new ProcessStartInfo("mono", "Runner.exe " + string.Join(" ", args.Select(a => "\"" + a + "\"")))
            {
                WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
                UseShellExecute = false,
            };
            using (var process = Process.Start(start))
            {
                server.WaitForConnection();
                // ReadToEnd returns once the runner closes its end of the pipe. Reading before
                // WaitForExit drains the pipe, so the runner is not left blocked on writing while
                // the test waits for it.
                string text = new StreamReader(server).ReadToEnd();
                process.WaitForExit();
                return (process.ExitCode, JObject.Parse(text));
            }
        }
    }

    [Fact]
    public void RunsTheMethodAndWritesItsResultToThePipe()
    {
        var (exitCode, answer) = Call("Deviation", 10.0, 10.25);

        Assert.Equal(0, exitCode);
        Assert.StartsWith("System.Double", (string)answer["ValueType"]);
        // Invariant culture reads the "." separator the same way on any machine.
        Assert.Equal(0.25, double.Parse((string)answer["Value"], System.Globalization.CultureInfo.InvariantCulture));
    }

    [Fact]
    public void AVoidMethodSucceedsWithANullValue()
    {
        var (exitCode, answer) = Call("Reset");

        Assert.Equal(0, exitCode);
        Assert.Equal("null", (string)answer["Value"]);
    }

    [Fact]
    public void ExceptionIsWrittenAndExitCodeIsOne()
    {
        var (exitCode, answer) = Call("Fail", "probe crashed");

        Assert.Equal(1, exitCode);
        // Reflection invocation wraps the thrown exception, so the reported type is
        // TargetInvocationException while the value still carries the reason text.
        Assert.StartsWith("System.Reflection.TargetInvocationException", (string)answer["ValueType"]);
        Assert.Contains("probe crashed", (string)answer["Value"]);
    }
}
