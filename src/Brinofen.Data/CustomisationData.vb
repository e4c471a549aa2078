Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class CustomisationData

        Public Shared Function qryMMSCustomisation_GetValue_Scalar(
            ByVal customisationFunction As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' customisationFunction is an Integer, so it is always sent as given. An entityID of
            ' Long.MinValue is sent as NULL. The value comes back as an Object, and it is Nothing
            ' for no row or a NULL value.
            Return DataUtility.ExecuteScalar("qryMMSCustomisation_GetValue", {New SqlParameter("@customisationFunction", customisationFunction), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

    End Class

End Namespace
