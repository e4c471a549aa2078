Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    Public Class StoredValueData

        Public Shared Function qryMMSStoredValueActivity_Reconcile(
            ByVal activity As StoredValuePollingInformation,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter list is built by RepositoryMapper.Parameters from the activity object
            ' instead of being spelled out here, so it follows whatever that mapping produces. The
            ' Integer returned is whatever DataUtility.ExecuteNonQuery reports.
            Return DataUtility.ExecuteNonQuery("qryMMSStoredValueActivity_Reconcile", RepositoryMapper.Parameters("activity", activity), Nothing, transaction)
        End Function

    End Class

End Namespace
