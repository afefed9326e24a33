/*
 * Runs one method in its own process and reports the outcome over a named outbound pipe. Main
 * builds an instance of the type in args[0] with its parameterless constructor,
 * LosFormatter-deserializes the arguments after args[2] as parameters, invokes method args[1], and
 * writes a JSON Result to the pipe named by args[2]; exit code 1 marks a reported exception.
 */
using Newtonsoft.Json;
using System;
using System.IO.Pipes;
using System.Linq;
using System.Text;
using System.Web.UI;

namespace Runner
{
    public class Runner
    {
        private static readonly LosFormatter lf = new LosFormatter();

        [Serializable]
        public class Result
        {
            public Type ValueType { get; set; }
            /// <summary>
            /// Holds the result already serialized to JSON, so the outer JSON nests a string.
            /// </summary>
            public object Value { get; set; }
        }

        public static int Main(string[] args)
        {
            string threadId = args[2];
            using (NamedPipeClientStream stream = new NamedPipeClientStream(".", threadId, PipeDirection.Out))
            {
                // Blocks until the pipe server listens; being outside the try, its failures are
                // never sent.
                stream.Connect();

                try
                {
                    Type type = Type.GetType(args[0]);
                    var method = type.GetMethod(args[1]);

                    var instance = Activator.CreateInstance(type);

                    var param = args.Skip(3).Select(p => lf.Deserialize(p)).ToArray();
                    var result = method.Invoke(instance, param);

                    // A null result gives a null ValueType and the Value "null".
                    string resultString = JsonConvert.SerializeObject(new Result() { ValueType = result?.GetType(), Value = JsonConvert.SerializeObject(result) });
                    byte[] resultData = Encoding.UTF8.GetBytes(resultString);
                    stream.Write(resultData, 0, resultData.Length);
                    return 0;
                }
                catch (System.Exception ex)
                {
                    string resultString = JsonConvert.SerializeObject(new Result() { ValueType = ex.GetType(), Value = JsonConvert.SerializeObject(ex) });
                    byte[] resultData = Encoding.UTF8.GetBytes(resultString);
                    stream.Write(resultData, 0, resultData.Length);
                    return 1;
                }
            }
        }
    }
}
