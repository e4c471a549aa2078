Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Tax-code maintenance and lookups. The tax code ID is Short in the update and in
    ''' qryMMSTaxCode_GetByID_Reader but Long in qryMMSTaxCode_GetByID, so the same procedure
    ''' receives a smallint in one case and a bigint in the other.
    ''' </summary>
    Public Class TaxCodeData

        Public Shared Function qryMMS_TaxCode_Insert(
            ByVal description As String,
            ByVal tax As Double,
            ByVal defaultInItemTaxControl As Boolean,
            ByRef newid2 As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' The output parameter's SQL type comes from the Short argument (smallint). Because
            ' its direction is Output, the incoming value of newid2 is not sent.
            Dim newid2Parameter As New SqlParameter("@newid2", newid2) With {.Direction = ParameterDirection.Output}
            ' CLng converts the scalar DataUtility returns: Nothing becomes 0, while DBNull.Value
            ' makes the conversion throw InvalidCastException.
            Dim result As Long = CLng(DataUtility.ExecuteScalar("qryMMS_TaxCode_Insert", {
                New SqlParameter("@description", description),
                New SqlParameter("@tax", tax),
                New SqlParameter("@defaultInItemTaxControl", defaultInItemTaxControl),
                newid2Parameter}, Nothing, transaction))
            ' Read only after execution. A NULL output becomes Nothing, which for the Short newid2
            ' is 0.
            newid2 = If(IsDBNull(newid2Parameter.Value), Nothing, newid2Parameter.Value)
            Return result
        End Function

        Public Shared Function qryMMS_TaxCode_Update(
            ByVal taxCodeId As Short,
            ByVal description As String,
            ByVal tax As Double,
            ByVal defaultInItemTaxControl As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Four inputs and no output. tax is a Double and so goes out as float, and taxCodeId
            ' as smallint.
            Return DataUtility.ExecuteNonQuery("qryMMS_TaxCode_Update", {
                New SqlParameter("@taxCodeId", taxCodeId),
                New SqlParameter("@description", description),
                New SqlParameter("@tax", tax),
                New SqlParameter("@defaultInItemTaxControl", defaultInItemTaxControl)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTaxCode_GetByAccSystemIDTaxClass(
            ByVal accSystemID As Long,
            ByVal taxClass As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' accSystemID goes out as bigint and taxClass as nvarchar. A Nothing taxClass is
            ' omitted rather than sent as NULL.
            Return DataUtility.ExecuteDataSet("qryMMSTaxCode_GetByAccSystemIDTaxClass", {New SqlParameter("@accSystemID", accSystemID), New SqlParameter("@taxClass", taxClass)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTaxCode_GetByDescription_Reader(
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaxCode_GetByDescription", {New SqlParameter("@description", description)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTaxCode_GetByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaxCode_GetByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTaxCode_GetByID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Here the ID is a Long, so @id is sent as bigint to the same procedure that the
            ' reader variant below calls with a smallint.
            Return DataUtility.ExecuteDataSet("qryMMSTaxCode_GetByID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTaxCode_GetByID_Reader(
            ByVal taxCodeID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaxCode_GetByID", {New SqlParameter("@id", taxCodeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no arguments. The caller disposes the returned reader.
        ''' </summary>
        Public Shared Function qryMMSTaxCode_GetDefaultInItemTaxControl_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaxCode_GetDefaultInItemTaxControl", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTaxCode_GetTaxByEntityID_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            ' CDbl converts the scalar: Nothing gives 0.0, while DBNull.Value makes the conversion
            ' throw InvalidCastException.
            Return CDbl(DataUtility.ExecuteScalar("qryMMSTaxCode_GetTaxByEntityID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSTaxCode_SelectAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes no arguments, using an empty array as the other parameterless calls do. All
            ' rows land in the table named by tableName.
            Return DataUtility.ExecuteDataSet("qryMMSTaxCode_SelectAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
