' Records and clears export status rows for one entity and calendar day by forwarding each call to
' the data layer. Each method returns the data call's integer result. If the "Service Policy"
' exception policy handles a failure without asking for a rethrow, the method returns -1 instead.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class XSLTTradingDayExportStatusService

#Region "add"

    Public Shared Function AddExportStatus(ByVal entityID As Long, ByVal calendarDay As DateTime, ByVal xSLTManagerID As Long, ByVal exportStatus As XSLTService.ExportStatus) As Integer

        Dim retVal As Integer = -1
        Try
            ' CByte narrows the status enum, so its underlying values must lie between 0 and 255.
            retVal = XSLTData.qryMMSXSLTTradingDayExportStatus_AddExportStatus(entityID, calendarDay, xSLTManagerID, CByte(exportStatus), Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function

#End Region

#Region "delete"

    Public Shared Function DeleteByEntityDay(ByVal entityID As Long, ByVal calendarDay As DateTime) As Integer

        Dim retVal As Integer = -1
        Try
            retVal = XSLTData.qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay(entityID, calendarDay, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function

#End Region

End Class
