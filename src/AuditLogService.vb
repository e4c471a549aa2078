' Writes audit log rows and reads them back through shared methods that call AuditLogData
' directly. The simpler Insert overloads feed into one another: the entity-only form picks the
' current or system user, the BusinessUser form splits that user into user name and full name, and
' the string form puts a severity label in front of the note before the insert. Each data call
' runs under the "Service Policy" exception policy, so a failure either rethrows or gives -1 or
' Nothing. AuditLogServiceWrapper offers one overload as an instance of IAuditLogService.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports StructureMap
Imports Brinofen.Services.Interfaces

Public Class AuditLogService
    ''' <summary>
    ''' Severity only picks the text label that Insert puts in front of the note; the enum value
    ''' itself is never passed to the data layer.
    ''' </summary>
    Public Enum Severity
        Information = 0
        Warning = 1
        SysError = 2
    End Enum

    ''' <summary>
    ''' Inserts the note exactly as given, with no severity label. auditDetails goes to the data
    ''' call in last position even though it comes before the quantity here. Returns the data
    ''' layer's result, or -1 when the policy swallows an exception.
    ''' </summary>
    Public Shared Function InsertAuditDetails(ByVal auditDateTime As DateTime, ByVal auditType As String, ByVal title As String, ByVal auditNote As String,
                                            ByVal auditDetails As String,
                                            ByVal auditQuantity As Double, ByVal auditValue As Double,
                                            ByVal userName As String, ByVal fullName As String,
                                            ByVal entity As String) As Integer

        Dim result As Integer = -1
        Try
            result = AuditLogData.qryRENVATECAuditLog_Insert(auditDateTime, auditType, title, auditNote,
                                                        auditQuantity, auditValue, userName, fullName, entity,
                                                        auditDetails)
        Catch ex As Exception
            ' HandleException applies the configured policy, and a True result means the exception
            ' must be rethrown. The bare Throw keeps the original stack trace; on False, result
            ' keeps its -1.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The other user-based overloads end here; auditDetails defaults to an empty string and the
    ''' label defaults to Information.
    ''' </summary>
    Public Shared Function Insert(ByVal auditDateTime As DateTime, ByVal auditType As String, ByVal title As String, ByVal auditNote As String,
                                  ByVal auditQuantity As Double, ByVal auditValue As Double,
                                  ByVal userName As String, ByVal fullName As String,
                                  ByVal entity As String, Optional ByVal auditDetails As String = "",
                                  Optional severity_level As Severity = Severity.Information) As Integer
        Dim result As Integer = -1, severitystr As String = ""

        ' For example, severity Warning with the note "Stock count" stores "Warning:  Stock
        ' count", with two spaces after the colon. A Severity value outside the three cases leaves
        ' the prefix empty and the note unchanged.
        Select Case severity_level
            Case Severity.Information
                severitystr = "Information:  "
            Case Severity.Warning
                severitystr = "Warning:  "
            Case Severity.SysError
                severitystr = "ERROR:  "
        End Select

        auditNote = severitystr & auditNote
        Try
            result = AuditLogData.qryRENVATECAuditLog_Insert(auditDateTime, auditType, title, auditNote,
                                                        auditQuantity, auditValue, userName, fullName, entity,
                                                        auditDetails)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Ties the row to linkID through the link-specific query. No severity label is added and no
    ''' details text is passed.
    ''' </summary>
    Public Shared Function Insert(ByVal auditDateTime As DateTime, ByVal auditType As String, ByVal title As String, ByVal auditNote As String,
                                  ByVal auditQuantity As Double, ByVal auditValue As Double,
                                  ByVal userName As String, ByVal fullName As String,
                                  ByVal entity As String, ByVal linkID As Long) As Integer

        Dim result As Integer = -1

        Try
            result = AuditLogData.qryRENVATECAuditLog_InsertWithLink(auditDateTime, auditType, title, auditNote,
                                                                auditQuantity, auditValue, userName, fullName,
                                                                entity, linkID)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' user must not be Nothing, because UserName and FullName are read outside any Try and a
    ''' missing user throws before the policy runs. The call resolves to the string overload, so the
    ''' details are empty and the label is Information.
    ''' </summary>
    Public Shared Function Insert(ByVal auditDateTime As DateTime, ByVal auditType As String, ByVal title As String, ByVal auditNote As String,
                                  ByVal auditQuantity As Double, ByVal auditValue As Double,
                                  ByVal user As BusinessUser, ByVal entity As String) As Integer
        Return Insert(auditDateTime, auditType, title, auditNote, auditQuantity, auditValue, user.UserName,
                      user.FullName, entity)
    End Function

    ''' <summary>
    ''' Credits the entry to MxProfile.CurrentOrSystemUser by going through the BusinessUser
    ''' overload, so the stored note gets the "Information:  " prefix.
    ''' </summary>
    Public Shared Function Insert(ByVal auditDateTime As DateTime, ByVal auditType As String, ByVal title As String, ByVal auditNote As String,
                                  ByVal auditQuantity As Double, ByVal auditValue As Double, ByVal entity As String) _
        As Integer

        Return Insert(
            auditDateTime, auditType, title, auditNote, auditQuantity, auditValue, MxProfile.CurrentOrSystemUser,
            entity)
    End Function

    ''' <summary>
    ''' Returns the audit types in a table named "tbAuditLog". Returns Nothing when the policy
    ''' swallows a failure or when ServicesUtility.DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function ListAuditType() As DataSet
        Dim result As DataSet = Nothing, ds As DataSet = Nothing

        Try
            ds = AuditLogData.qryRENVATECAuditLog_ListAuditType("tbAuditLog")
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try

        ' ds is still Nothing after a swallowed exception, so this check alone decides between
        ' returning the set and returning Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result
    End Function

    ''' <summary>
    ''' Follows the same pattern as ListAuditType, filtered by linkID, with the table named
    ''' "table0".
    ''' </summary>
    Public Shared Function ListByLinkID(ByVal linkID As Long) As DataSet
        Dim result As DataSet = Nothing, ds As DataSet = Nothing

        Try
            ds = AuditLogData.qryRENVATECAuditLog_ListByLinkID(linkID, "table0")
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds the adjustment list for one entity between startDate and enddate. The reader is
    ''' disposed as soon as the AuditLogAdjustmentList constructor returns, so that constructor must
    ''' read every row it needs; on a swallowed failure the result is Nothing.
    ''' </summary>
    Public Shared Function ListAdjustments(ByVal entity As String, ByVal startDate As Date, ByVal enddate As Date) _
        As AuditLogAdjustmentList
        Dim result As AuditLogAdjustmentList = Nothing

        Try
            Using dr As IDataReader = AuditLogData.qryRENVATECAuditLog_ListAdjustment_Reader(entity, startDate, enddate)
                result = New AuditLogAdjustmentList(dr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Writes an adjustment row through its own linked query with no severity label, and returns -1
    ''' when the policy swallows a failure.
    ''' </summary>
    Public Shared Function InsertAdjustments(ByVal auditDateTime As DateTime, ByVal auditType As String, ByVal title As String, ByVal auditNote As String, ByVal auditQuantity As Double,
                                             ByVal auditValue As Double,
                                             ByVal userName As String, ByVal fullName As String, ByVal entity As String, ByVal linkID As Long) _
                                             As Integer

        Dim result As Integer = -1

        Try
            result = AuditLogData.qryRENVATECAuditLog_InsertAdjustment(auditDateTime, auditType, title, auditNote, auditQuantity, auditValue, userName, fullName,
                                                                  entity, linkID)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Typed form of ListByLinkID. The AuditLogItemList constructor consumes the reader inside the
    ''' Using block, and the reader closes right after; Nothing is returned on a swallowed failure.
    ''' </summary>
    Public Shared Function ListAuditByLinkID(ByVal linkID As Long) As AuditLogItemList
        Dim result As AuditLogItemList = Nothing

        Try
            Using dr As IDataReader = AuditLogData.qryRENVATECAuditLog_ListByLinkID_Reader(linkID)
                result = New AuditLogItemList(dr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex,
                                                                                                       "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function
End Class

''' <summary>
''' StructureMap's Pluggable attribute tags this class with the key "IAuditLogService", so code that
''' depends on the interface gets an instance that forwards to the shared service.
''' </summary>
<PluggableAttribute("IAuditLogService")>
Public Class AuditLogServiceWrapper
    Implements IAuditLogService

    ''' <summary>
    ''' Forwards to the entity-only shared Insert, so entries made through the interface use the
    ''' current or system user and the Information label.
    ''' </summary>
    Public Function Insert(auditDateTime As Date, auditType As String, title As String, auditNote As String, auditQuantity As Double, auditValue As Double, entity As String) As Integer Implements IAuditLogService.Insert
        Return AuditLogService.Insert(auditDateTime, auditType, title, auditNote, auditQuantity, auditValue, entity)
    End Function
End Class
