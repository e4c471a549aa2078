Imports Brinofen.Common.PerformanceMonitoring

Namespace Global.RENVATEC.Utilities

    Public Class MxPerfCounter

        Public Enum PerformanceAction
            Increment
        End Enum

        ''' <summary>Applies the action to each counter of the instance (the database the library runs on).</summary>
        Public Shared Sub UpdatePerformanceCounter(ByVal action As PerformanceAction, ByVal instanceName As String, ByVal ParamArray counterNames() As MxPerfCounterReporting.MxPerfCounters)
            ' A new helper is made on every call for the named instance. Each counter is passed to
            ' it as its enum name, so XsltReportsDisk is passed as "XsltReportsDisk".
            Dim helper As New PerformanceMonitorServiceHelper(instanceName, Nothing)
            For Each counter As MxPerfCounterReporting.MxPerfCounters In counterNames
                helper.IncrementCounter(counter.ToString())
            Next
        End Sub

    End Class

    Public Class MxPerfCounterReporting

        ''' <summary>
        ''' The member names are the strings that UpdatePerformanceCounter hands to the helper.
        ''' </summary>
        Public Enum MxPerfCounters
            XsltReportsDisk
            XsltReportsDiskPerSec
        End Enum

    End Class

End Namespace
