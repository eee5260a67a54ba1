using System;
using System.Threading.Tasks;

namespace Brimeto.Zenlelix.Common
{
    /// <summary>
    /// Runs a function as an asynchronous operation in the Begin/End pattern.
    /// </summary>
    internal static class AsyncHelper
    {
        /// <summary>
        /// Starts the function on the thread pool; the result's AsyncState is the state, and the
        /// callback is called when the function ends.
        /// </summary>
        public static IAsyncResult BeginMethod<T>(Func<T> method, AsyncCallback callback, object state)
        {
            Task<T> task = Task.Factory.StartNew(s => method(), state);
            if (callback != null)
                task.ContinueWith(t => callback(t));
            return task;
        }

        /// <summary>
        /// Waits for the operation and returns the function's result, or throws what it threw.
        /// </summary>
        public static T EndMethod<T>(IAsyncResult asyncResult)
        {
            return ((Task<T>)asyncResult).GetAwaiter().GetResult();
        }
    }
}
