/*
 * Runs the DoWork handlers on a new background thread and posts their outcome back through the
 * caller's synchronization context. CancelAsync only sets a flag, which handlers must poll through
 * CancellationPending.
 */
using System;
using System.Threading;

namespace TORRIFEN.Functions
{
    public class DoWorkEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }

    public class RunWorkerCompletedEventArgs : EventArgs
    {
        public RunWorkerCompletedEventArgs(Exception error, bool cancelled)
        {
            Error = error;
            Cancelled = cancelled;
        }

        public Exception Error { get; }
        public bool Cancelled { get; }
    }

    /// <summary>
    /// Runs DoWork on a worker thread and raises RunWorkerCompleted, with any error DoWork threw
    /// and the Cancel it set, on the thread that called RunWorkerAsync (the form's thread).
    /// </summary>
    public class BackgroundWorker
    {
        /// <summary>
        /// Volatile, so the worker thread sees a flag that CancelAsync sets from another thread.
        /// </summary>
        volatile bool cancel;

        public event EventHandler<DoWorkEventArgs> DoWork;
        public event EventHandler<RunWorkerCompletedEventArgs> RunWorkerCompleted;

        public bool WorkerSupportsCancellation { get; set; }
        public bool CancellationPending { get { return cancel; } }

        public void RunWorkerAsync()
        {
            // Captured before the thread starts. Without a current context, the completion is
            // posted to the thread pool.
            SynchronizationContext ui = SynchronizationContext.Current ?? new SynchronizationContext();
            cancel = false;
            new Thread(() =>
            {
                Exception error = null;
                DoWorkEventArgs e = new DoWorkEventArgs();
                try
                {
                    if (DoWork != null) DoWork(this, e);
                }
                catch (Exception ex)
                {
                    error = ex;
                }
                // This runs whether or not DoWork threw. Cancelled carries the handler's e.Cancel,
                // not CancellationPending.
                ui.Post(s => { if (RunWorkerCompleted != null) RunWorkerCompleted(this, new RunWorkerCompletedEventArgs(error, e.Cancel)); }, null);
            }) { IsBackground = true }.Start();
        }

        public void CancelAsync()
        {
            if (!WorkerSupportsCancellation) throw new InvalidOperationException("The worker does not support cancellation.");
            cancel = true;
        }
    }
}
