' Exposes the labour analysis operations through the IAnalysisService interface by forwarding each
' call to the shared methods of AnalysisService. The wrapper holds no state of its own, so calls
' need no particular order. Callers that depend on the interface can therefore use this class
' wherever that interface is expected.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Services.Interfaces.Labour
Imports Brinofen.Contracts
Imports Brinofen.Data
Imports RENVATEC.Utilities
Namespace Labour
    Public Class AnalysisServiceWrapper
        Implements Interfaces.IAnalysisService

        ''' <summary>
        ''' Each member passes its arguments on unchanged and returns the shared method's result as
        ''' it is, so any filtering, ordering or validation of entity IDs and counts happens in
        ''' AnalysisService.
        ''' </summary>
        Public Function GetLastPayCycles(entityID As Long, numberToGet As Short) As System.Collections.Generic.List(Of RENVATEC.Utilities.DateRange) Implements Interfaces.IAnalysisService.GetLastPayCycles
            Return AnalysisService.GetLastPayCycles(entityID, numberToGet)
        End Function

        Public Function GetPayCycles(entityId As Long, numberToGet As Short) As System.Collections.Generic.List(Of RENVATEC.Utilities.DateRange) Implements Interfaces.IAnalysisService.GetPayCycles
            Return AnalysisService.GetPayCycles(entityId, numberToGet)
        End Function

        ''' <summary>
        ''' Returns a list of DateRange values rather than one range, because the given processRange
        ''' may cover more than one cycle.
        ''' </summary>
        Public Function GetPayCyclesForDateRange(entityId As Long, processRange As RENVATEC.Utilities.DateRange) As System.Collections.Generic.List(Of RENVATEC.Utilities.DateRange) Implements Interfaces.IAnalysisService.GetPayCyclesForDateRange
            Return AnalysisService.GetPayCyclesForDateRange(entityId, processRange)
        End Function

        Public Function GetPayCycleForDate(entityId As Long, processDate As Date) As RENVATEC.Utilities.DateRange Implements Interfaces.IAnalysisService.GetPayCycleForDate
            Return AnalysisService.GetPayCycleForDate(entityId, processDate)
        End Function
    End Class
End Namespace
