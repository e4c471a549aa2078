Namespace Global.Brinofen.Common.PerformanceMonitoring

    ''' <summary>
    ''' Timers, error counts and values of a category's performance counters. Windows performance
    ''' counters are not there under Mono: the values are kept in the process and each change is
    ''' written to System.Diagnostics.Trace. A failure goes to the caller's error handler.
    ''' </summary>
    Public Class PerformanceMonitorServiceHelper

        Private Shared ReadOnly counters As New ThreadSafeDictionary(Of String, Long)
        Private ReadOnly category As String
        Private ReadOnly errorHandler As Action(Of Exception)
        Private ReadOnly timers As New ThreadSafeDictionary(Of String, Stopwatch)

        Public Sub New(ByVal category As String, ByVal errorHandler As Action(Of Exception))
            Me.category = category
            Me.errorHandler = errorHandler
        End Sub

        Public Sub StartTimer(ByVal counterName As String)
            timers(counterName) = Stopwatch.StartNew()
        End Sub

        ''' <summary>Sets the counter to the milliseconds since its StartTimer.</summary>
        Public Sub StopTimer(ByVal counterName As String)
            Dim timer As Stopwatch = Nothing
            If timers.TryGetValue(counterName, timer) Then
                timer.Stop()
                SetCounterValue(counterName, timer.ElapsedMilliseconds)
            Else
                errorHandler(New InvalidOperationException(String.Format("Timer {0} was not started.", counterName)))
            End If
        End Sub

        ''' <summary>Counts one more error under the counter's name.</summary>
        Public Sub LogError(ByVal counterName As String)
            IncrementCounter(counterName & " Errors")
        End Sub

        Public Sub IncrementCounter(ByVal counterName As String)
            Trace.WriteLine(String.Format("{0}/{1} = {2}", category, counterName, counters.AddOrUpdate(category & "/" & counterName, 1, Function(k, v) v + 1)))
        End Sub

        Public Sub SetCounterValue(ByVal counterName As String, ByVal value As Long)
            counters(category & "/" & counterName) = value
            Trace.WriteLine(String.Format("{0}/{1} = {2}", category, counterName, value))
        End Sub

    End Class

End Namespace
