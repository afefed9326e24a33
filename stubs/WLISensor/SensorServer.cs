// Stand-in for the WLI (white-light interferometer) sensor server that 081_SmartRemoteProxy drives: the
// sensor device and its server program can't be had here. It listens for the control connection on
// 127.0.0.1:11000, reads one WLIRequest at a time and answers with a 4-byte little-endian length and a
// WLIResponse. On INIT it connects back to the client's data ports (DataPort, +1, +2) and keeps them open until
// CLOSE or EXIT.
// The device's parameters are a store: a set request keeps its values under (request kind, value type), a get
// request answers them in the response fields of the same name ("XSet" for a request's "X"). A get of a value
// that no one set, and a data request with no result, answer ErrResp with NotSetError; GET_ERROR answers ErrResp
// with the code and its text. Results of a measurement (DataResponse) are given by the caller (SetResult); a started
// measurement ends with the result-ready signal, one byte on the measurement data link (DataPort + 1).
// A request can be made to fail once (FailNext): it answers ErrResp with the code given, and a failed INIT connects no
// data link. What a set request sent can be read back whole (Stored).
// The camera's area of interest is a parameter like the others, the whole image on a fresh sensor; the image size the
// camera gives is that of its area of interest. A live-image request is answered, and the camera's image of its area of
// interest follows on the image data link (DataPort): line size and line count (4 bytes each), then a byte a pixel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Google.Protobuf;
using Google.Protobuf.Reflection;
using WLIRemote;

namespace WLISensor
{
    public class SensorServer : IDisposable
    {
        public const uint NotSetError = 0x2001;
        public const uint UnknownRequestError = 0x2002;
        public const uint ImageWidth = 1280, ImageHeight = 1024;

        public static readonly Dictionary<uint, string> ErrorTexts = new Dictionary<uint, string>
        {
            { NotSetError, "The requested value is not set on the sensor." },
            { UnknownRequestError, "The request is not known to the sensor." },
        };

        private readonly TcpListener _listener;
        private readonly Dictionary<string, IMessage> _store = new Dictionary<string, IMessage>();
        private readonly Dictionary<string, uint> _failures = new Dictionary<string, uint>();
        private readonly List<Socket> _dataSockets = new List<Socket>();
        private readonly Thread _thread;
        private volatile bool _stopped;

        /// <summary>Requests served, in order (request kind and value type).</summary>
        public List<string> Log { get; } = new List<string>();

        public string ConfigName { get; private set; }

        public SensorServer(int port = 11000)
        {
            _store[AoiKey] = new CameraConfigRequest
            {
                TypeOfValue = CameraConfigRequest.Types.ValueType.AoiParameter,
                AOIParametersMsg = new AOIParameters { AOIWIDTH = ImageWidth, AOIHEIGHT = ImageHeight }
            };
            // The sensor's ports (control and the client's three data ports) are fixed: one sensor per machine at a
            // time, so a run in another process (another test assembly) waits here until the port is free.
            _listener = new TcpListener(IPAddress.Loopback, port);
            for (int i = 0; ; i++)
            {
                try { _listener.Start(); break; }
                catch (SocketException e) when (e.SocketErrorCode == SocketError.AddressAlreadyInUse && i < 600) { Thread.Sleep(100); }
            }
            _thread = new Thread(Serve) { IsBackground = true };
            _thread.Start();
        }

        /// <summary>The result a data request of this type answers.</summary>
        public void SetResult(DataRequest.Types.ValueType type, DataResponse result)
        {
            lock (_store) _store[Key(WLIRequest.RequestOneofCase.DataReq, type)] = result;
        }

        /// <summary>The next request of this kind and value type answers ErrResp with this code.</summary>
        public void FailNext(WLIRequest.RequestOneofCase kind, object type, uint code)
        {
            lock (_failures) _failures[Key(kind, type)] = code;
        }

        /// <summary>The last set request of this kind and value type, as it was sent (null if none).</summary>
        public IMessage Stored(WLIRequest.RequestOneofCase kind, object type)
        {
            lock (_store) return _store.TryGetValue(Key(kind, type), out var stored) ? stored : null;
        }

        private static string Key(WLIRequest.RequestOneofCase kind, object type) => kind + "/" + type;

        private static readonly string AoiKey = Key(WLIRequest.RequestOneofCase.CConfReq, CameraConfigRequest.Types.ValueType.AoiParameter);

        private void Serve()
        {
            while (!_stopped)
            {
                Socket client;
                try { client = _listener.AcceptSocket(); }
                catch (SocketException) { return; }
                catch (ObjectDisposedException) { return; }
                try { ServeClient(client); }
                catch (SocketException) { }
                catch (IOException) { }
                finally { client.Close(); CloseDataSockets(); }
            }
        }

        private void ServeClient(Socket client)
        {
            var buffer = new byte[65536];
            while (!_stopped)
            {
                int n = client.Receive(buffer);
                if (n == 0)
                    return;
                var request = WLIRequest.Parser.ParseFrom(buffer, 0, n);
                var response = Answer(request, ((IPEndPoint)client.RemoteEndPoint).Address);
                var bytes = response.ToByteArray();
                client.Send(BitConverter.GetBytes(bytes.Length));
                client.Send(bytes);
                // CLOSE and EXIT end the session: the data connections close after the answer.
                if (response.ServerConfResp?.Closed == true)
                    CloseDataSockets();
                if (request.MeasConfReq?.TypeOfValue == MeasurementConfigRequest.Types.ValueType.StartMeasure)
                    lock (_dataSockets) _dataSockets[1].Send(new byte[1]);
                if (request.DataReq?.TypeOfValue == DataRequest.Types.ValueType.LiveImage && response.DataResp != null)
                    lock (_dataSockets) _dataSockets[0].Send(CameraImage());
            }
        }

        private WLIResponse Answer(WLIRequest request, IPAddress clientAddress)
        {
            var kindMsg = (IMessage)WLIRequest.Descriptor.FindFieldByNumber((int)request.RequestCase).Accessor.GetValue(request);
            var kindType = Field(kindMsg.Descriptor, "TypeOfValue") ?? Field(kindMsg.Descriptor, "RequestedParameter") ?? Field(kindMsg.Descriptor, "TypeOfReq");
            var failKey = Key(request.RequestCase, kindType?.Accessor.GetValue(kindMsg));
            lock (_failures)
            {
                if (_failures.TryGetValue(failKey, out var code) && _failures.Remove(failKey))
                {
                    lock (Log) Log.Add("failed " + failKey);
                    return new WLIResponse { ErrResp = new ErrorResponse { ErrorCode = code, ErrorMessage = ErrorTexts[code] } };
                }
            }

            if (request.RequestCase == WLIRequest.RequestOneofCase.ServerConfReq)
                return AnswerServerConfig(request.ServerConfReq, clientAddress);

            // The request kind's message and the response field of the same kind (by field number).
            var reqField = WLIRequest.Descriptor.FindFieldByNumber((int)request.RequestCase);
            var reqMsg = (IMessage)reqField.Accessor.GetValue(request);
            var respField = WLIResponse.Descriptor.FindFieldByNumber((int)request.RequestCase);
            var typeField = Field(reqMsg.Descriptor, "TypeOfValue") ?? Field(reqMsg.Descriptor, "RequestedParameter");
            var type = typeField?.Accessor.GetValue(reqMsg);
            var key = Key(request.RequestCase, type);
            var getOrSet = Field(reqMsg.Descriptor, "Getorset");
            bool isSet = getOrSet != null && Convert.ToInt32(getOrSet.Accessor.GetValue(reqMsg)) == 1;
            lock (Log) Log.Add((isSet ? "set " : "get ") + key);

            var response = new WLIResponse();
            IMessage answer;
            lock (_store)
            {
                if (isSet)
                {
                    _store[key] = reqMsg.Descriptor.Parser.ParseFrom(reqMsg.ToByteString());
                    answer = (IMessage)Activator.CreateInstance(respField.MessageType.ClrType);
                    if (typeField != null)
                        CopyField(reqMsg, typeField, answer, Field(answer.Descriptor, typeField.Name));
                }
                else if (key == Key(WLIRequest.RequestOneofCase.CConfReq, CameraConfigRequest.Types.ValueType.ImgSize))
                {
                    var aoi = ((CameraConfigRequest)_store[AoiKey]).AOIParametersMsg;
                    answer = new CameraConfigResponse { ImgSizeMsg = new ImgSize { COLUMNS = aoi.AOIWIDTH, ROWS = aoi.AOIHEIGHT } };
                }
                else if (key == Key(WLIRequest.RequestOneofCase.DataReq, DataRequest.Types.ValueType.LiveImage))
                {
                    answer = new DataResponse { TypeOfValue = DataRequest.Types.ValueType.LiveImage };
                }
                else if (_store.TryGetValue(key, out var stored))
                {
                    answer = stored.Descriptor == respField.MessageType ? stored.Descriptor.Parser.ParseFrom(stored.ToByteString())
                                                                        : FromRequest(stored, respField.MessageType);
                }
                else
                {
                    response.ErrResp = new ErrorResponse { ErrorCode = NotSetError, ErrorMessage = ErrorTexts[NotSetError] + " (" + key + ")" };
                    return response;
                }
            }
            var set = Field(answer.Descriptor, "RequestedValuesSet");
            set?.Accessor.SetValue(answer, true);
            respField.Accessor.SetValue(response, answer);
            return response;
        }

        // The camera's image of its area of interest as the image data link carries it: the grey value of a pixel is its
        // column plus its row on the sensor (modulo 256).
        private byte[] CameraImage()
        {
            AOIParameters aoi;
            lock (_store) aoi = ((CameraConfigRequest)_store[AoiKey]).AOIParametersMsg;
            var frame = new byte[8 + aoi.AOIWIDTH * aoi.AOIHEIGHT];
            BitConverter.GetBytes((int)aoi.AOIWIDTH).CopyTo(frame, 0);
            BitConverter.GetBytes((int)aoi.AOIHEIGHT).CopyTo(frame, 4);
            for (uint row = 0; row < aoi.AOIHEIGHT; row++)
                for (uint column = 0; column < aoi.AOIWIDTH; column++)
                    frame[8 + row * aoi.AOIWIDTH + column] = (byte)(aoi.AOIXOFFSET + column + aoi.AOIYOFFSET + row);
            return frame;
        }

        private static FieldDescriptor Field(MessageDescriptor type, string name) =>
            type.Fields.InDeclarationOrder().FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase));

        // A response made from the stored set request: field X or XSet takes the request's X.
        private static IMessage FromRequest(IMessage stored, MessageDescriptor responseType)
        {
            var answer = (IMessage)Activator.CreateInstance(responseType.ClrType);
            foreach (var field in responseType.Fields.InDeclarationOrder())
            {
                var from = Field(stored.Descriptor, field.Name)
                           ?? (field.Name.EndsWith("Set") ? Field(stored.Descriptor, field.Name.Substring(0, field.Name.Length - 3)) : null);
                if (from != null)
                    CopyField(stored, from, answer, field);
            }
            return answer;
        }

        private static void CopyField(IMessage from, FieldDescriptor fromField, IMessage to, FieldDescriptor toField)
        {
            if (toField == null || fromField.IsRepeated != toField.IsRepeated)
                return;
            var value = fromField.Accessor.GetValue(from);
            if (toField.IsRepeated)
            {
                var list = (IList)toField.Accessor.GetValue(to);
                foreach (var item in (IEnumerable)value)
                    list.Add(item);
            }
            else if (toField.FieldType == FieldType.Enum || fromField.FieldType == FieldType.Enum)
            {
                if (toField.FieldType == fromField.FieldType)
                    toField.Accessor.SetValue(to, value);
            }
            else if (toField.FieldType == FieldType.Message)
            {
                if (toField.MessageType == fromField.MessageType)
                    toField.Accessor.SetValue(to, value);
            }
            else
            {
                var clr = toField.Accessor.GetValue(to).GetType();
                toField.Accessor.SetValue(to, Convert.ChangeType(value, clr));
            }
        }

        private WLIResponse AnswerServerConfig(ServerConfigRequest req, IPAddress clientAddress)
        {
            lock (Log) Log.Add("server " + req.TypeOfReq);
            var response = new WLIResponse();
            switch (req.TypeOfReq)
            {
                case ServerConfigRequest.Types.ValueType.Init:
                case ServerConfigRequest.Types.ValueType.Reinit:
                    ConfigName = req.ConfigName;
                    CloseDataSockets();
                    for (uint port = req.DataPort; port < req.DataPort + 3; port++)
                    {
                        var s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                        s.Connect(new IPEndPoint(clientAddress, (int)port));
                        lock (_dataSockets) _dataSockets.Add(s);
                    }
                    response.ServerConfResp = new ServerConfigResponse { IsInit = true };
                    break;
                case ServerConfigRequest.Types.ValueType.Close:
                    response.ServerConfResp = new ServerConfigResponse { Closed = true };
                    break;
                case ServerConfigRequest.Types.ValueType.Exit:
                    response.ServerConfResp = new ServerConfigResponse { Closed = true, Exit = true };
                    break;
                case ServerConfigRequest.Types.ValueType.GetError:
                    uint code = req.DataPort;
                    response.ErrResp = new ErrorResponse
                    {
                        ErrorCode = code,
                        ErrorMessage = ErrorTexts.TryGetValue(code, out var text) ? text : "Unknown error " + code + "."
                    };
                    break;
                default:
                    response.ErrResp = new ErrorResponse { ErrorCode = UnknownRequestError, ErrorMessage = ErrorTexts[UnknownRequestError] };
                    break;
            }
            return response;
        }

        private void CloseDataSockets()
        {
            lock (_dataSockets)
            {
                foreach (var s in _dataSockets)
                    s.Close();
                _dataSockets.Clear();
            }
        }

        public void Dispose()
        {
            _stopped = true;
            _listener.Stop();
            CloseDataSockets();
        }
    }
}
