Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one audit line: the details text, the partner's full name and employee number, and a
    ''' start time and end time.
    ''' </summary>
    Public Class TimeAttendanceAuditItem

        Public Property AuditDetails As String
        Public Property PartnerFullName As String
        Public Property PartnerEmployeeNumber As String
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row. Nothing is passed as the fallback for each column, and for the
        ''' two times Nothing means DateTime.MinValue.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            AuditDetails = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuditDetails", Nothing)
            PartnerFullName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PartnerFullName", Nothing)
            PartnerEmployeeNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PartnerEmployeeNumber", Nothing)
            StartTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartTime", Nothing)
            EndTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndTime", Nothing)
        End Sub

    End Class

    ''' <summary>
    ''' The properties describe the audit itself: when it happened, the user's entity, name, full
    ''' name and source IP. The lines are the list's own items.
    ''' </summary>
    Public Class TimeAttendanceAuditItemList
        Inherits List(Of TimeAttendanceAuditItem)

        Public Property AuditDateTime As DateTime
        Public Property UserEntity As String
        Public Property UserEntityID As Long
        Public Property UserName As String
        Public Property FullName As String
        Public Property SourceIP As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills only the audit lines, one per row, in order. AuditDateTime, UserEntity,
        ''' UserEntityID, UserName, FullName and SourceIP stay unset here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TimeAttendanceAuditItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
