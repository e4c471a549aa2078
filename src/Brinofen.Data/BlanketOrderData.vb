Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps blanket order access by entity and vendor: a lookup by external number returned as a
    ''' reader, an insert, and a listing returned as a DataSet. Calls go to DataUtility with an
    ''' optional transaction. The DataSet method also takes an optional connection and the name of
    ''' the table it fills. Ownership of the returned IDataReader passes to the caller.
    ''' </summary>
    Public Class BlanketOrderData

        Public Shared Function qryRENVATECBlanketOrder_GetByEntityIDVendorIDExternalNo_Reader(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal externalNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBlanketOrder_GetByEntityIDVendorIDExternalNo", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@externalNo", externalNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECBlanketOrder_Insert(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal amount As Decimal,
            ByVal externalNo As String,
            ByVal blanketOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' blanketOrderID is sent as an ordinary input and nothing is read back, so any id the
            ' procedure assigns is not returned here. The DateTime values are inferred as SQL
            ' datetime, so values below its range, such as DateTime.MinValue, fail when the
            ' command runs. amount is inferred as decimal, with precision taken from the value.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBlanketOrder_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@amount", amount),
                New SqlParameter("@externalNo", externalNo),
                New SqlParameter("@blanketOrderID", blanketOrderID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECBlanketOrder_ListByEntityIDVendorID(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The filled table is named by tableName, "table0" unless given, so callers reading
            ' the DataSet by name must use the same value.
            Return DataUtility.ExecuteDataSet("qryRENVATECBlanketOrder_ListByEntityIDVendorID", {New SqlParameter("@entityID", entityID), New SqlParameter("@vendorID", vendorID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
