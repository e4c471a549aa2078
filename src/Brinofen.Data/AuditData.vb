Imports System.Data.SqlClient
Imports Brinofen.Data

' Inside Brinofen.Services: the import providers name its enums without importing Brinofen.Data.
Public Class AuditData

    Public Enum ImportAccessLevel
        Master = 1
    End Enum

    Public Enum ImportLogSeverity
        Info = 1
        Fail = 2
    End Enum

    Public Enum ImportAction
        Validate = 1
    End Enum

    Public Enum AuditTypes
        UserUpdate = 1
    End Enum

    Public Enum AuditEventTypes
        LOAD = 1
        NO_CHANGE = 2
    End Enum

    Public Shared Function qryRENVATECAudit_Delete(ByVal auditID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return DataUtility.ExecuteNonQuery("qryRENVATECAudit_Delete", {New SqlParameter("@auditID", auditID)}, Nothing, transaction)
    End Function

    Public Shared Function qryRENVATECAudit_Insert(ByVal auditDateTime As Object, ByVal auditCategoryID As Object, ByVal auditEventID As Object, ByVal auditTitle As Object, ByVal auditDetails As Object, ByVal userName As Object, ByVal fullName As Object, ByVal userEntityID As Object, ByVal userEntity As Object, ByVal eventEntityID As Object, ByVal eventEntity As Object, ByVal eventEntityLocalDateTime As Object, ByVal sourceIP As Object, ByRef auditID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim auditIDParameter As New SqlParameter("@auditID", auditID) With {.Direction = ParameterDirection.InputOutput}
        Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECAudit_Insert", {New SqlParameter("@auditDateTime", auditDateTime), New SqlParameter("@auditCategoryID", auditCategoryID), New SqlParameter("@auditEventID", auditEventID), New SqlParameter("@auditTitle", auditTitle), New SqlParameter("@auditDetails", auditDetails), New SqlParameter("@userName", userName), New SqlParameter("@fullName", fullName), New SqlParameter("@userEntityID", userEntityID), New SqlParameter("@userEntity", userEntity), New SqlParameter("@eventEntityID", eventEntityID), New SqlParameter("@eventEntity", eventEntity), New SqlParameter("@eventEntityLocalDateTime", eventEntityLocalDateTime), New SqlParameter("@sourceIP", sourceIP), auditIDParameter}, Nothing, transaction)
        auditID = auditIDParameter.Value
        Return result
    End Function

    Public Shared Function qryRENVATECAudit_ListByFilter_Reader(ByVal auditCategoryID As Short, ByVal auditEventList As String, ByVal entityList As String, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal recordsReturned As Long, ByVal showNonEntityEvent As Boolean, ByVal userName As String, ByVal searchString As String, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
        Return DataUtility.ExecuteReader("qryRENVATECAudit_ListByFilter", {New SqlParameter("@auditCategoryID", auditCategoryID), New SqlParameter("@auditEventList", auditEventList), New SqlParameter("@entityList", entityList), New SqlParameter("@dateFrom", dateFrom), New SqlParameter("@dateTo", dateTo), New SqlParameter("@recordsReturned", recordsReturned), New SqlParameter("@showNonEntityEvent", showNonEntityEvent), New SqlParameter("@userName", userName), New SqlParameter("@searchString", searchString)}, Nothing, transaction)
    End Function

    Public Shared Function qryRENVATECAudit_Select_Reader(ByVal auditID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
        Return DataUtility.ExecuteReader("qryRENVATECAudit_Select", {New SqlParameter("@auditID", auditID)}, Nothing, transaction)
    End Function

    Public Shared Function qryRENVATECAudit_SelectByAuditCategoryAndUserNameAndEntity_Reader(ByVal auditCategoryIdList As String, ByVal userNameList As String, ByVal entityList As String, ByVal dateFrom As DateTime, ByVal dateTo As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
        Return DataUtility.ExecuteReader("qryRENVATECAudit_SelectByAuditCategoryAndUserNameAndEntity", {New SqlParameter("@auditCategoryIdList", auditCategoryIdList), New SqlParameter("@userNameList", userNameList), New SqlParameter("@entityList", entityList), New SqlParameter("@dateFrom", dateFrom), New SqlParameter("@dateTo", dateTo)}, Nothing, transaction)
    End Function

    Public Shared Function qryRENVATECAudit_UpdateHasChildren(ByVal auditID As Long, ByVal hasChildren As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return DataUtility.ExecuteNonQuery("qryRENVATECAudit_UpdateHasChildren", {New SqlParameter("@auditID", auditID), New SqlParameter("@hasChildren", hasChildren)}, Nothing, transaction)
    End Function
End Class
