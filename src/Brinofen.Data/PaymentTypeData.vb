Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs three payment-type routines through DataUtility.ExecuteReader and returns the open
    ''' IDataReader directly. No method here reads or closes it, so each caller owns the reader and
    ''' must dispose it. The lookup and the insert both bind pollPosID and code.
    ''' </summary>
    Public Class PaymentTypeData

        Public Shared Function qryRENVATECPaymentType_GetByCodePollPOSID_Reader(
            ByVal pollPosID As Long,
            ByVal code As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPaymentType_GetByCodePollPOSID", {New SqlParameter("@pollPosID", pollPosID), New SqlParameter("@code", code)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPaymentType_InsertAndReturn_Reader(
            ByVal pollPosID As Long,
            ByVal code As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPaymentType_InsertAndReturn", {
                New SqlParameter("@pollPosID", pollPosID),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPaymentType_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The list routine takes no parameters, so an empty SqlParameter array is passed
            ' rather than Nothing.
            Return DataUtility.ExecuteReader("qryRENVATECPaymentType_List", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
