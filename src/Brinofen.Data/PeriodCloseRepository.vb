Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class PeriodCloseRepository

        ''' <summary>
        ''' The result comes back as an untyped Object from DataUtility.ExecuteScalar, so the caller
        ''' converts it. timeout is required here, while transaction stays optional.
        ''' </summary>
        Public Shared Function GetMaxPeriodCloseDateForEntity_Scalar(
            ByVal entityId As Long,
            ByVal timeout As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("GetMaxPeriodCloseDateForEntity", {New SqlParameter("@entityId", entityId)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
