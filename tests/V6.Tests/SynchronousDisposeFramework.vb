Imports Xunit.Abstractions
Imports Xunit.Sdk

<Assembly: TestFramework("V6.Tests.SynchronousDisposeFramework", "V6.Tests")>

''' <summary>
''' xunit's own framework disposes itself on a 1 ms timer (Task.Delay), just as the console runner
''' unloads the tests' AppDomain. Mono's unload aborts the timer thread; an abort that lands while
''' that thread sorts its timers comes out as an unhandled InvalidOperationException, and the
''' runner then hangs in Environment.Exit. This framework disposes at once and leaves no timer due.
''' </summary>
Public Class SynchronousDisposeFramework
    Inherits XunitTestFramework
    Implements IDisposable

    Public Sub New(ByVal messageSink As IMessageSink)
        MyBase.New(messageSink)
    End Sub

    Private Sub DisposeNow() Implements IDisposable.Dispose
        ExtensibilityPointFactory.Dispose()
        DisposalTracker.Dispose()
    End Sub
End Class
