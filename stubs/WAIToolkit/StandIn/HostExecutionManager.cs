// Stand-in for the measuring host's execution manager (the role of 046_PCDToolkitWrapper's
// PCDMISExecutionManager): what a command asks of the machine is queued, carried out one by one
// by a plain machine of its own (a position, a controller that answers from a list of replies,
// calibration figures), and kept so that a run's result can be read.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;

namespace WAIToolkit.StandIn
{
    /// <summary>
    /// Move, custom-command and passthru requests are queued under one lock; a background thread
    /// takes them in turn, sleeps StepTime, sets Position for a move, marks the request Done and
    /// pulses all waiters. Every request is also kept for Requests, and a calibration check is
    /// stored there already done, with a flag set where a figure exceeds its limit and NaN never
    /// counting. Passthru replies come from ControllerReplies by exact text, else by the text's
    /// first word before a space or comma, cut after the terminator and capped at the expected
    /// count; they are fixed before queueing, so the caller gets them whether it waits or not. The
    /// custom command's return delegate is never called. WaitForAllObjectsToExecute blocks until
    /// the queue is empty and nothing is busy; Dispose stops the thread and releases WaitFor.
    /// </summary>
    public enum MachineRequestKind
    {
        Move,
        CustomCommand,
        Passthru,
        CalibrationCheck,
    }

    /// <summary>One thing a command asked of the machine.</summary>
    public class MachineRequest
    {
        public MachineRequestKind Kind { get; internal set; }
        public Point3 Point { get; internal set; }
        public double Speed { get; internal set; }
        public uint CommandNumber { get; internal set; }
        public List<int> ParametersA { get; internal set; }
        public List<double> ParametersB { get; internal set; }
        public string Text { get; internal set; }
        public List<string> Replies { get; } = new List<string>();
        /// <summary>Set once the machine has carried it out.</summary>
        public bool Done { get; internal set; }

        public override string ToString()
        {
            switch (Kind)
            {
                case MachineRequestKind.Move:
                    return string.Format(System.Globalization.CultureInfo.InvariantCulture, "move to ({0}) at speed {1}", Point, Speed);
                case MachineRequestKind.CustomCommand:
                    return string.Format(System.Globalization.CultureInfo.InvariantCulture, "custom command {0} A=[{1}] B=[{2}]", CommandNumber,
                        string.Join(", ", ParametersA), string.Join(", ", ParametersB.Select(d => d.ToString("0.####", System.Globalization.CultureInfo.InvariantCulture))));
                case MachineRequestKind.Passthru:
                    return "passthru \"" + Text + "\" -> [" + string.Join(" | ", Replies) + "]";
                default:
                    return "calibration check -> " + Text;
            }
        }
    }

    /// <summary>An error the host was asked to show.</summary>
    public class ShownError
    {
        public string Message { get; internal set; }
        public int Type { get; internal set; }
        public int Code { get; internal set; }
    }

    /// <summary>
    /// The calibration figures of the program's tips and their limits; a figure with no limit
    /// (NaN) is within limits.
    /// </summary>
    public class CalibrationFigures
    {
        public double AgeDays = double.NaN, AgeLimitDays = double.NaN;
        public double TipToTipHours = double.NaN, TipToTipLimitHours = double.NaN;
        public double StandardDeviation = double.NaN, StandardDeviationLimit = double.NaN;
        public double DiameterError = double.NaN, DiameterErrorLimit = double.NaN;

        internal static bool Outside(double i_Figure, double i_Limit) => !double.IsNaN(i_Figure) && !double.IsNaN(i_Limit) && i_Figure > i_Limit;
    }

    public partial class HostExecutionManager : ToolkitManager, IExecutionManager, IMoveMachine, IExecuteCustomCommand,
        IExecuteCustomCommandWithParameters, IExecutePassthruToController, ICheckCalibrationLimits, IExecuteDialog, IDisposable
    {
        private readonly IPartProgramManager m_PartProgramManager;
        private readonly object m_Lock = new object();
        private readonly Queue<MachineRequest> m_Queue = new Queue<MachineRequest>();
        private readonly List<MachineRequest> m_Requests = new List<MachineRequest>();
        private readonly List<ShownError> m_Errors = new List<ShownError>();
        private readonly Thread m_Machine;
        private bool m_Busy;
        private bool m_Stopped;

        public HostExecutionManager(IPartProgramManager i_PartProgramManager)
        {
            m_PartProgramManager = i_PartProgramManager;
            m_Machine = new Thread(RunMachine) { IsBackground = true, Name = "Stand-in machine" };
            m_Machine.Start();
        }

        /// <summary>How long the machine takes for one request.</summary>
        public TimeSpan StepTime { get; set; } = TimeSpan.FromMilliseconds(20);

        /// <summary>Where the machine is (machine coordinates).</summary>
        public Point3 Position { get; private set; } = new Point3();

        /// <summary>The controller's replies: by the exact text sent, else by its first word.</summary>
        public Dictionary<string, List<string>> ControllerReplies { get; } = new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);

        public CalibrationFigures Calibration { get; } = new CalibrationFigures();

        /// <summary>Set by the host while it runs the part program.</summary>
        public bool Executing { get; set; }

        public IList<MachineRequest> Requests { get { lock (m_Lock) { return m_Requests.ToList(); } } }

        public IList<ShownError> Errors { get { lock (m_Lock) { return m_Errors.ToList(); } } }

        /// <summary>Requests queued and not carried out yet.</summary>
        public int Pending { get { lock (m_Lock) { return m_Queue.Count + (m_Busy ? 1 : 0); } } }

        public IPartProgramManager PartProgramManager => m_PartProgramManager;

        public bool IsExecuting() => Executing;

        public void WaitForAllObjectsToExecute()
        {
            lock (m_Lock)
            {
                while (m_Queue.Count > 0 || m_Busy)
                {
                    Monitor.Wait(m_Lock);
                }
            }
        }

        /// <summary>The stand-in machine's scales read machine coordinates as they are.</summary>
        public void ConvertPointFromMachineToScaleXYZ(ref Point3 io_Point)
        {
        }

        public void MoveMachine(Point3 i_MovePoint, double i_Speed)
        {
            Enqueue(new MachineRequest { Kind = MachineRequestKind.Move, Point = new Point3(i_MovePoint), Speed = i_Speed });
        }

        public void ExecuteCustomCommandWithParameters(uint i_CommandNumber, List<int> i_ParametersA, List<double> i_ParametersB,
            ExecutionCustomCommandReturnDelegate i_ReturnDelegate)
        {
            Enqueue(new MachineRequest
            {
                Kind = MachineRequestKind.CustomCommand,
                CommandNumber = i_CommandNumber,
                ParametersA = new List<int>(i_ParametersA ?? new List<int>()),
                ParametersB = new List<double>(i_ParametersB ?? new List<double>()),
            });
        }

        public void ExecutePassthruToController(string i_Command, string i_ResponseTerminator, int i_ExpectedResponseCount,
            bool i_WaitForResponse, SerializableList<string> io_Responses)
        {
            MachineRequest request = new MachineRequest { Kind = MachineRequestKind.Passthru, Text = i_Command };
            List<string> replies;
            if (!ControllerReplies.TryGetValue(i_Command, out replies))
            {
                ControllerReplies.TryGetValue(i_Command.Split(' ', ',')[0], out replies);
            }
            // The controller's reply is read up to the terminator; at most the expected count is kept.
            foreach (string reply in (replies ?? new List<string>()).Take(Math.Max(0, i_ExpectedResponseCount)))
            {
                int end = string.IsNullOrEmpty(i_ResponseTerminator) ? -1 : reply.IndexOf(i_ResponseTerminator, StringComparison.Ordinal);
                request.Replies.Add(end < 0 ? reply : reply.Substring(0, end + i_ResponseTerminator.Length));
            }
            Enqueue(request);
            if (i_WaitForResponse)
            {
                WaitFor(request);
            }
            lock (m_Lock)
            {
                io_Responses?.AddRange(request.Replies);
            }
        }

        public void checkCalibrationLimitsForProgram(ref bool o_CalibrationTooOld, ref bool o_TipToTipTimeDeltaTooLarge,
            ref bool o_StandardDeviationTooLarge, ref bool o_DiameterErrorTooLarge)
        {
            CalibrationFigures c = Calibration;
            o_CalibrationTooOld = CalibrationFigures.Outside(c.AgeDays, c.AgeLimitDays);
            o_TipToTipTimeDeltaTooLarge = CalibrationFigures.Outside(c.TipToTipHours, c.TipToTipLimitHours);
            o_StandardDeviationTooLarge = CalibrationFigures.Outside(c.StandardDeviation, c.StandardDeviationLimit);
            o_DiameterErrorTooLarge = CalibrationFigures.Outside(c.DiameterError, c.DiameterErrorLimit);
            lock (m_Lock)
            {
                m_Requests.Add(new MachineRequest
                {
                    Kind = MachineRequestKind.CalibrationCheck,
                    Done = true,
                    Text = string.Format("too old {0}, tip-to-tip {1}, standard deviation {2}, diameter {3}",
                        o_CalibrationTooOld, o_TipToTipTimeDeltaTooLarge, o_StandardDeviationTooLarge, o_DiameterErrorTooLarge),
                });
            }
        }

        public void ShowError(string i_Message, int i_Type, int i_Code)
        {
            lock (m_Lock)
            {
                m_Errors.Add(new ShownError { Message = i_Message, Type = i_Type, Code = i_Code });
            }
        }

        private void Enqueue(MachineRequest i_Request)
        {
            lock (m_Lock)
            {
                m_Requests.Add(i_Request);
                m_Queue.Enqueue(i_Request);
                Monitor.PulseAll(m_Lock);
            }
        }

        private void WaitFor(MachineRequest i_Request)
        {
            lock (m_Lock)
            {
                while (!i_Request.Done && !m_Stopped)
                {
                    Monitor.Wait(m_Lock);
                }
            }
        }

        private void RunMachine()
        {
            while (true)
            {
                MachineRequest request;
                lock (m_Lock)
                {
                    while (m_Queue.Count == 0 && !m_Stopped)
                    {
                        Monitor.Wait(m_Lock);
                    }
                    if (m_Stopped)
                    {
                        return;
                    }
                    request = m_Queue.Dequeue();
                    m_Busy = true;
                }
                Thread.Sleep(StepTime);
                lock (m_Lock)
                {
                    if (request.Kind == MachineRequestKind.Move)
                    {
                        Position = new Point3(request.Point);
                    }
                    request.Done = true;
                    m_Busy = false;
                    Monitor.PulseAll(m_Lock);
                }
            }
        }

        public void Dispose()
        {
            lock (m_Lock)
            {
                m_Stopped = true;
                Monitor.PulseAll(m_Lock);
            }
        }
    }
}
