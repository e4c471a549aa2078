Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Keeps no state. Each Shared method wraps one named database command: it builds that
    ''' command's SqlParameter array and passes it to DataUtility together with the caller's
    ''' optional transaction.
    ''' </summary>
    Public Class LabourPayAllocationStatusData

        ''' <summary>
        ''' The reader goes back to the caller still open, so the caller must read and dispose it. A
        ''' supplied transaction is forwarded, so the read runs inside it.
        ''' </summary>
        Public Shared Function qryLabourPayAllocationStatus_GetByEntityId_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryLabourPayAllocationStatus_GetByEntityId", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryLabourPayAllocationStatus_GetById_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryLabourPayAllocationStatus_GetById", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The values are typed Object so callers can pass DBNull.Value to send SQL NULL. Passing
        ''' Nothing instead leaves the SqlParameter with a null Value, which SqlClient sends as the
        ''' parameter's default.
        ''' </summary>
        Public Shared Function qryLabourPayAllocationStatus_Insert(
            ByVal entityId As Object,
            ByVal payAllocationStatus As Object,
            ByVal processTime As Object,
            ByRef result As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter's type is inferred from the current Long value of result, so it is
            ' sent as BigInt. That initial value is replaced once the command has run.
            Dim resultParameter As New SqlParameter("@result", result) With {.Direction = ParameterDirection.Output}
            Dim returned As Integer = DataUtility.ExecuteNonQuery("qryLabourPayAllocationStatus_Insert", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@payAllocationStatus", payAllocationStatus),
                New SqlParameter("@processTime", processTime),
                resultParameter}, Nothing, transaction)
            ' Output values exist only after execution, so this read must follow ExecuteNonQuery.
            ' A DBNull output becomes Nothing, and assigning that to the Long result gives 0.
            result = If(IsDBNull(resultParameter.Value), Nothing, resultParameter.Value)
            Return returned
        End Function

        Public Shared Function qryLabourPayAllocationStatus_Update(
            ByVal entityId As Object,
            ByVal payAllocationStatus As Object,
            ByVal processTime As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryLabourPayAllocationStatus_Update", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@payAllocationStatus", payAllocationStatus),
                New SqlParameter("@processTime", processTime)}, Nothing, transaction)
        End Function
    End Class

End Namespace
