Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wrappers over the unit-of-measure procedures. Several lookups exist twice, once as a DataSet
    ''' function and once as a _Reader function calling the same procedure, so a change to a
    ''' procedure's parameters has to be made in both.
    ''' </summary>
    Public Class UnitOfMeasureData

        ''' <summary>
        ''' uomID is a Short, so the parameter goes out as smallint. The timeout argument is
        ''' forwarded to ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryMMSUnitOfMeasure_Delete(
            ByVal uomID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSUnitOfMeasure_Delete", {New SqlParameter("@uomID", uomID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Inserts a unit and returns its new ID through the ByRef unitOfMeasureId. The Integer
        ''' result is the value from ExecuteNonQuery, not the ID.
        ''' </summary>
        Public Shared Function qryMMSUnitOfMeasure_Insert(
            ByVal name As String,
            ByVal desc As String,
            ByRef unitOfMeasureId As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeding the output parameter with the Short gives it a smallint type. The variable
            ' keeps a handle on the parameter so its Value can be read once the call returns.
            Dim unitOfMeasureIdParameter As New SqlParameter("@unitOfMeasureId", unitOfMeasureId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSUnitOfMeasure_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@desc", desc),
                unitOfMeasureIdParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing, which the Short then receives as 0, so a caller
            ' sees 0 when no ID comes back.
            unitOfMeasureId = If(IsDBNull(unitOfMeasureIdParameter.Value), Nothing, unitOfMeasureIdParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSUnitOfMeasure_LoadAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Same procedure as qryMMSUnitOfMeasure_LoadAll_Reader, but the result is a DataSet
            ' under tableName and a timeout is forwarded.
            Return DataUtility.ExecuteDataSet("qryMMSUnitOfMeasure_LoadAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' The reader variants take no timeout and pass none to ExecuteReader. The open reader must
        ''' be disposed by the caller.
        ''' </summary>
        Public Shared Function qryMMSUnitOfMeasure_LoadAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUnitOfMeasure_LoadAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSUnitOfMeasure_LoadByUnit(
            ByVal unit As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSUnitOfMeasure_LoadByUnit", {New SqlParameter("@unit", unit)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSUnitOfMeasure_LoadByUnit_Reader(
            ByVal unit As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUnitOfMeasure_LoadByUnit", {New SqlParameter("@unit", unit)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' toUnitID is an Integer here rather than the Short used for uomID elsewhere in this
        ''' class, so this parameter goes out as int.
        ''' </summary>
        Public Shared Function qryMMSUnitOfMeasure_LoadConvertibleUnits(
            ByVal toUnitID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSUnitOfMeasure_LoadConvertibleUnits", {New SqlParameter("@toUnitID", toUnitID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSUnitOfMeasure_LoadConvertibleUnits_Reader(
            ByVal toUnitID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUnitOfMeasure_LoadConvertibleUnits", {New SqlParameter("@toUnitID", toUnitID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Rewrites the name and description of unit uomID. Both values are always sent, so a
        ''' caller changing only one must still pass the current value of the other.
        ''' </summary>
        Public Shared Function qryMMSUnitOfMeasure_Update(
            ByVal uomID As Short,
            ByVal name As String,
            ByVal desc As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSUnitOfMeasure_Update", {
                New SqlParameter("@uomID", uomID),
                New SqlParameter("@name", name),
                New SqlParameter("@desc", desc)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
