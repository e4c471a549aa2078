Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class XSLTData

        Public Shared Function qryMMSXSLTTradingDayExportStatus_AddExportStatus(ByVal entityID As Long, ByVal calendarDay As DateTime, ByVal xSLTManagerID As Long, ByVal exportStatus As Byte, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTTradingDayExportStatus_AddExportStatus", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay), New SqlParameter("@xSLTManagerID", xSLTManagerID), New SqlParameter("@exportStatus", exportStatus)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay(ByVal entityID As Long, ByVal calendarDay As DateTime, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
