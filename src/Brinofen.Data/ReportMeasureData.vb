Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ReportMeasureData

        ''' <summary>
        ''' Takes no arguments; an empty SqlParameter array is passed rather than Nothing, so
        ''' DataUtility always receives an array.
        ''' </summary>
        Public Shared Function qryMMSReportMeasure_Aggregate(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSReportMeasure_Aggregate", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityId is an Integer (sent as Int) while typeId and parentId are Longs (BigInt). day
        ''' is a Date, so any time of day it holds is sent with it unless the caller strips it.
        ''' </summary>
        Public Shared Function qryMMSReportMeasure_CreateForStoreForDay(
            ByVal entityId As Integer,
            ByVal typeId As Long,
            ByVal parentId As Long,
            ByVal day As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSReportMeasure_CreateForStoreForDay", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@typeId", typeId),
                New SqlParameter("@parentId", parentId),
                New SqlParameter("@day", day)}, Nothing, transaction)
        End Function

    End Class

End Namespace
