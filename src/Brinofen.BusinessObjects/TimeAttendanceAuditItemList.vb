Namespace Global.Brinofen.BusinessObjects

    Public Class TimeAttendanceAuditItem


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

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

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TimeAttendanceAuditItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
