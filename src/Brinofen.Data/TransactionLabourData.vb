Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the labour stored procedures, each forwarding the optional transaction
    ''' and timeout to DataUtility.ExecuteNonQuery.
    ''' </summary>
    Public Class TransactionLabourData

        ''' <summary>
        ''' Sends only five keys: entity, fiscal year as text, period, employee and labour type. No
        ''' values to write are passed to the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionLabour_Update_ByDetails(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal employeeID As Long,
            ByVal labourTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionLabour_Update_ByDetails", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@labourTypeID", labourTypeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes labour detail by a single attendShiftID; the Integer result is the value that
        ''' DataUtility.ExecuteNonQuery returns.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionLabourDetail_Delete_ByAttendShiftID(
            ByVal attendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionLabourDetail_Delete_ByAttendShiftID", {New SqlParameter("@attendShiftID", attendShiftID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
