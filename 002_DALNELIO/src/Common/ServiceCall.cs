using System;
using System.Threading;

namespace DALNELIO
{
    /// <summary>
    /// Runs one synchronous web-service call with no SynchronizationContext on the calling thread.
    /// Under Mono (6.8) a WCF call made on a thread with a WinForms context (the UI thread, or any
    /// thread that has created a form, as CLTSAccessor does for its status dialog) now and then
    /// loses its answer and waits out the whole send timeout. The call stays synchronous.
    /// </summary>
    internal static class ServiceCall
    {
        public static T Run<T>(Func<T> call)
        {
            SynchronizationContext context = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(null);
            try
            {
                return call();
            }
            finally
            {
                SynchronizationContext.SetSynchronizationContext(context);
            }
        }

        public static void Run(Action call)
        {
            Run(() => { call(); return 0; });
        }
    }
}
