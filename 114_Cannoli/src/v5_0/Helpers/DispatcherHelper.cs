using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Threading;
using Cannoli.v5_0.Interfaces;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    ///  Helper for running work on the UI dispatcher.
    ///  It changes Invoke to now return an awaitable task.  The IDispatcherHelper interface remains the same 
    /// </summary>
    public class DispatcherHelper : IDispatcherHelper
    {
        /// <summary>
        /// Utility exit frame which DispatcherHelper.Wait
        /// </summary>
        private static readonly DispatcherOperationCallback _exitFrameCallback = ExitFrame;

        /// <summary>
        /// The logger belongs to each instance, while the dispatcher, queue and logging switch are
        /// static and shared by every instance.
        /// </summary>
        private readonly ILogger _logger;

        /// <summary>
        /// Whether to write the trace messages to the logger or not.
        /// </summary>
        public static bool EnableLogging { private get; set; }

        /// <summary>
        /// The UI dispatcher, should be initialized by calling DispatcherHelper.Initialize.
        /// </summary>
        private static Dispatcher? UiDispatcher
        {
            get;
            set;
        }

        /// <summary>
        /// The UI dispatcher that Initialize set (null before).
        /// </summary>
        public static Dispatcher? UIDispatcher => UiDispatcher;

        /// <summary>
        /// A queue of actions which can be invoked once dispatcher is initialized
        /// </summary>
        private static readonly Queue<Action> _pendingBeginInvokes = new Queue<Action>();

        /// <summary>
        /// Set this to true to fake out the dispatcher.  The best way to accomplish this is to override the default SimpleIoc register with a new one.
        /// </summary>
        public static bool IsInUnitTest
        {
            // Any assignment, true or false, clears the dispatcher; after that, work runs on the
            // calling thread or the thread pool.
            set { UiDispatcher = null; }
        }

        /// <summary>
        /// Reset the dispatcher to it's default initial state. Makes unit testing easier.
        /// </summary>
        public static void Reset()
        {
            // Only the queue is cleared; the dispatcher set by Initialize is kept.
            _pendingBeginInvokes.Clear();
        }

        private void TraceIfAuditing(string i_Message, string? i_CallerMember = null, int i_LineNumber = 0,
            string? i_FileName = null)
        {
            if (EnableLogging)
            {
                // A positive line number gives a prefix with the full path; otherwise only the
                // file name is appended.
                if (i_LineNumber > 0)
                {
                    _logger.Debug(
                        $"{i_FileName} {i_CallerMember}: {DateTime.Now:h:mm:ss.ffff}, {i_LineNumber}:{i_Message}");
                }
                else if (!string.IsNullOrWhiteSpace(i_FileName))
                {
                    _logger.Debug(
                        $"{DateTime.Now:h:mm:ss.ffff} {i_CallerMember}: {i_Message}, {Path.GetFileName(i_FileName)}",
                        i_FileName, i_LineNumber);
                }
                else
                {
                    _logger.Debug($"{DateTime.Now:h:mm:ss.ffff} {i_CallerMember}: {i_Message}", i_FileName,
                        i_LineNumber);
                }
            }
        }

        /// <summary>
        /// Requires a dispatcher. The nested frame ends once Background-priority work is reached,
        /// so everything queued at higher priority runs first.
        /// </summary>
        private static void DoEvents()
        {
            DispatcherFrame frame = new DispatcherFrame();
            UiDispatcher.BeginInvoke(DispatcherPriority.Background, new DispatcherOperationCallback(ExitFrame),
                frame);
            Dispatcher.PushFrame(frame);
        }

        /// <summary>
        /// Clearing Continue ends the loop started by PushFrame; the null return only satisfies
        /// DispatcherOperationCallback.
        /// </summary>
        private static object? ExitFrame(object i_State)
        {
            if (i_State is DispatcherFrame frame)
            {
                frame.Continue = false;
            }

            return null;
        }

        /// <summary>
        /// Use this function to initialize up the dispatcher with whatever is the current UI thread dispatcher.
        /// </summary>
        public static void Initialize(Dispatcher? i_Dispatcher = null)
        {
            // Calling without an argument after setup keeps the existing dispatcher; passing one
            // replaces it. The first call without an argument captures the calling thread's
            // dispatcher, so it belongs on the UI thread.
            if (i_Dispatcher == null && UiDispatcher != null)
            {
                return;
            }

            UiDispatcher = i_Dispatcher ?? Dispatcher.CurrentDispatcher;
        }

        public DispatcherHelper(ILogger i_Logger)
        {
            _logger = i_Logger;
        }
        /// <summary>
        ///  Checks if the dispatcher can be accessed on the calling thread
        /// </summary>
        /// <returns>True if the calling thread is allowed to access the dispatcher.</returns>
        public bool CheckAccess()
        {
            // With no dispatcher set, every thread counts as having access.
            bool result = UiDispatcher != null && UiDispatcher.CheckAccess();
            if (!result && UiDispatcher == null)
            {
                result = true;
            }

            return result;
        }

        /// <summary>
        /// Begins an asynchronous (non blocking) operation on the UI dispatcher.
        /// </summary>
        /// <param name="i_Caller"> </param>
        /// <param name="i_Line"> </param>
        /// <param name="i_FilePath"> </param>
        /// <param name="i_Action">The action to be called. This function may or may not be run synchronously off the UI dispatcher.</param>
        /// <returns></returns>
        public Task BeginInvoke(Action i_Action, [CallerMemberName] string? i_Caller = null, [CallerLineNumber] int i_Line = 0,
            [CallerFilePath] string? i_FilePath = null)
        {
            // A null action gives an already completed task.
            if (i_Action == null)
            {
                return Task.CompletedTask;
            }

            // With no dispatcher the action runs on the thread pool, not the calling thread; its
            // exceptions surface through the returned task.
            if (UiDispatcher == null)
            {
                TraceIfAuditing(i_Action.Method.ToString(), i_Caller, i_Line, i_FilePath);
                return Task.Run(() =>
                {
                    TraceIfAuditing($"BEGIN {i_Action.Method}", i_Caller, i_Line, i_FilePath);
                    i_Action.Invoke();
                    TraceIfAuditing($"END {i_Action.Method}", i_Caller, i_Line, i_FilePath);
                });
            }

            // Queued at the dispatcher's default priority; the task completes once the action has
            // run on the UI thread.
            return UiDispatcher.BeginInvoke((Action)(() =>
            {
                TraceIfAuditing($"BEGIN {i_Action.Method}", i_Caller, i_Line, i_FilePath);
                i_Action.Invoke();
                TraceIfAuditing($"END {i_Action.Method}", i_Caller, i_Line, i_FilePath);
            })).Task;
        }

        /// <summary>
        /// Executes the specified delegate on the UI dispatcher synchronously.
        /// </summary>
        /// <param name="i_Caller"> </param>
        /// <param name="i_Line"> </param>
        /// <param name="i_FilePath"> </param>
        /// <param name="i_Action">The Delegate to execute.</param>
        public void Invoke(Action i_Action, [CallerMemberName] string? i_Caller = null, [CallerLineNumber] int i_Line = 0,
            [CallerFilePath] string? i_FilePath = null)
        {
            // With no dispatcher, or when already on the UI thread, the action runs inline and its
            // exceptions reach the caller.
            if (UiDispatcher == null)
            {
                i_Action.Invoke();
                return;
            }
            if (UiDispatcher.CheckAccess())
            {
                i_Action.Invoke();
                return;
            }
            // Exceptions on the cross-thread path are passed on to the caller as well.
            // DataBind priority puts this ahead of rendering and lower-priority work.
            UiDispatcher.Invoke(i_Action, DispatcherPriority.DataBind);
        }

        /// <summary>
        /// Executes using given priority the current events queued in the dispatcher and then returns
        /// </summary>
        /// <param name="i_Priority">The priority.</param>
        public void Wait(DispatcherPriority i_Priority = DispatcherPriority.ApplicationIdle)
        {
            if (UiDispatcher == null)
            {
                return; //nothing to do, there's no dispatcher
            }
            try
            {
                //use a flag to indicate that dispatcher has finished handling pending operations.
                DispatcherFrame frame = new DispatcherFrame();
                //add an application idle event handler to abort the frame.
                DispatcherOperation op = UiDispatcher.BeginInvoke(i_Priority, _exitFrameCallback, frame);
                // Blocks here, running the dispatcher queue, until the callback at the given
                // priority clears the frame; work queued at higher priority runs first.
                Dispatcher.PushFrame(frame);
                // If the frame ended before the callback ran, the pending callback is aborted so
                // it does not run later.
                if (op.Status != DispatcherOperationStatus.Completed)
                {
                    op.Abort();
                }
            }
            catch
            {
                //do nothing
            }
        }
    }
}
