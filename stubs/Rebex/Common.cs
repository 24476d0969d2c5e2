// Stand-in for the Rebex networking library: shared enums and the async helper of the FTP/SFTP clients.
using System;
using System.Threading.Tasks;
namespace Rebex.Net
{
    public enum SslMode { None, Implicit, Explicit }

    internal static class AsyncOp
    {
        internal static IAsyncResult Begin<T>(Func<T> work, AsyncCallback callback, object state)
        {
            Task<T> task = Task.Factory.StartNew(s => work(), state, System.Threading.CancellationToken.None, TaskCreationOptions.None, TaskScheduler.Default);
            if (callback != null) task.ContinueWith(t => callback(t));
            return task;
        }

        internal static T End<T>(IAsyncResult asyncResult)
        {
            var task = asyncResult as Task<T>;
            if (task == null) throw new ArgumentException("The IAsyncResult was not returned by the matching Begin call.", "asyncResult");
            try { return task.Result; }
            catch (AggregateException ex) { throw ex.InnerException ?? ex; }
        }
    }
}
