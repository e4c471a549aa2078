Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each call runs on the given transaction's connection, or otherwise on its own connection,
    ''' which closes with the returned reader.
    ''' </summary>
    Public Class DiscountTypeData

        Public Shared Function qryRENVATECDiscountType_GetByCodePollPOSID_Reader(
            ByVal pollPosID As Long,
            ByVal code As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A pollPosID of Long.MinValue and a code of Nothing are sent as NULL.
            Return DataUtility.ExecuteReader("qryRENVATECDiscountType_GetByCodePollPOSID", {New SqlParameter("@pollPosID", pollPosID), New SqlParameter("@code", code)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECDiscountType_InsertAndReturn_Reader(
            ByVal pollPosID As Long,
            ByVal code As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The call is run as a reader rather than as a non-query, so the caller can read
            ' whatever rows the procedure selects after inserting. With a transaction, the reader
            ' must be closed before another command runs on that connection, unless multiple
            ' active result sets are enabled.
            Return DataUtility.ExecuteReader("qryRENVATECDiscountType_InsertAndReturn", {
                New SqlParameter("@pollPosID", pollPosID),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function
    End Class

End Namespace
