Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stores nested filter definitions. Groups carry a parent, a join type and an order, and
    ''' conditions belong to a group. A group must be inserted first, because its generated
    ''' filterGroupId is the key that the condition insert, GetByGroup and GetByParentGroup take.
    ''' </summary>
    Public Class FilterData

        Public Shared Function qryRENVATECFilterCondition_GetByGroup_Reader(
            ByVal filterGroupId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFilterCondition_GetByGroup", {New SqlParameter("@filterGroupId", filterGroupId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' filterOperator and filterType are Integer and bind as int. fieldName, value and order
        ''' are Object, so their SQL types follow the runtime values. The new condition's ID comes
        ''' back through filterConditionId.
        ''' </summary>
        Public Shared Function qryRENVATECFilterCondition_Insert(
            ByVal filterGroupId As Object,
            ByVal fieldName As Object,
            ByVal filterOperator As Integer,
            ByVal filterType As Integer,
            ByVal value As Object,
            ByVal order As Object,
            ByRef filterConditionId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim filterConditionIdParameter As New SqlParameter("@filterConditionId", filterConditionId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECFilterCondition_Insert", {
                New SqlParameter("@filterGroupId", filterGroupId),
                New SqlParameter("@fieldName", fieldName),
                New SqlParameter("@filterOperator", filterOperator),
                New SqlParameter("@filterType", filterType),
                New SqlParameter("@value", value),
                New SqlParameter("@order", order),
                filterConditionIdParameter}, Nothing, transaction)
            ' The output value is converted with CInt. Unlike the DBNull-guarded export log
            ' insert, a DBNull output here raises an InvalidCastException instead of yielding 0.
            filterConditionId = CInt(filterConditionIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Sends only the group ID and the timeout; which rows count as children is decided by the
        ''' query.
        ''' </summary>
        Public Shared Function qryRENVATECFilterGroup_DeleteChildren(
            ByVal filterGroupId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECFilterGroup_DeleteChildren", {New SqlParameter("@filterGroupId", filterGroupId)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECFilterGroup_Get_Reader(
            ByVal id As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFilterGroup_Get", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Here filterGroupId is passed as the parent key, so each call reads one level of nested
        ''' groups. The caller disposes the returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECFilterGroup_GetByParentGroup_Reader(
            ByVal filterGroupId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFilterGroup_GetByParentGroup", {New SqlParameter("@filterGroupId", filterGroupId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' parentId and order are Object, so their SQL types follow the runtime values. The new
        ''' group's ID is written back to filterGroupId for use by later condition inserts.
        ''' </summary>
        Public Shared Function qryRENVATECFilterGroup_Insert(
            ByVal parentId As Object,
            ByVal joinType As Integer,
            ByVal order As Object,
            ByRef filterGroupId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim filterGroupIdParameter As New SqlParameter("@filterGroupId", filterGroupId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECFilterGroup_Insert", {
                New SqlParameter("@parentId", parentId),
                New SqlParameter("@joinType", joinType),
                New SqlParameter("@order", order),
                filterGroupIdParameter}, Nothing, transaction)
            ' Same CInt conversion as the condition insert, so a DBNull output throws rather than
            ' giving 0.
            filterGroupId = CInt(filterGroupIdParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECFilterGroup_Update(
            ByVal filterGroupId As Integer,
            ByVal joinType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends only the group ID and joinType, so this method cannot change a group's parent
            ' or order; those are set by qryRENVATECFilterGroup_Insert.
            Return DataUtility.ExecuteNonQuery("qryRENVATECFilterGroup_Update", {New SqlParameter("@filterGroupId", filterGroupId), New SqlParameter("@joinType", joinType)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
