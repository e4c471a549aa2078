Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.DataValidation

    Public Class ValidationRepository

        Public Shared Function CheckByEntityBusinessDayRangeTypeStatus_Scalar(
            ByVal entityId As Long,
            ByVal start As Object,
            ByVal endValue As Object,
            ByVal x_Read As Object,
            ByVal active As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("CheckByEntityBusinessDayRangeTypeStatus", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@start", start),
                New SqlParameter("@endValue", endValue),
                New SqlParameter("@x_Read", x_Read),
                New SqlParameter("@active", active)}, Nothing, transaction)
        End Function
    End Class

End Namespace
