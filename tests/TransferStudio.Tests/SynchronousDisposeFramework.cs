using System;
using Xunit;
using Xunit.Abstractions;
using Xunit.Sdk;

[assembly: TestFramework("TransferStudio.Tests.SynchronousDisposeFramework", "TransferStudio.Tests")]

namespace TransferStudio.Tests
{
    /// <summary>
    /// xunit's own framework disposes itself on a 1 ms timer (Task.Delay), just as the console runner
    /// unloads the tests' AppDomain. Mono's unload aborts the timer thread; an abort that lands while
    /// that thread sorts its timers comes out as an unhandled InvalidOperationException, and the
    /// runner then hangs in Environment.Exit. This framework disposes at once and leaves no timer due.
    /// </summary>
    public class SynchronousDisposeFramework : XunitTestFramework, IDisposable
    {
        public SynchronousDisposeFramework(IMessageSink messageSink) : base(messageSink)
        {
        }

        void IDisposable.Dispose()
        {
            ExtensibilityPointFactory.Dispose();
            DisposalTracker.Dispose();
        }
    }
}
