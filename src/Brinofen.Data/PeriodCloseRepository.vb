Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class PeriodCloseRepository

        Public Shared Function GetMaxPeriodCloseDateForEntity_Scalar(
            ByVal entityId As Long,
            ByVal value2 As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("GetMaxPeriodCloseDateForEntity", {New SqlParameter("@entityId", entityId), New SqlParameter("@value2", value2)}, Nothing, transaction)
        End Function
    End Class

End Namespace
