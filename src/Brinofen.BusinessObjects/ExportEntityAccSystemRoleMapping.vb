Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of account numbers and names, main and additional, for a role under an export entity
    ''' and accounting system, read column by column from a data reader.
    ''' </summary>
    Public Class ExportEntityAccSystemRoleMapping

        Public Property AccSystemID As Long
        Public Property RoleID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountNameAdditional As String
        Public Property AccountNumberAdditional As String
        Public Property ExportEntityID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Reads only the reader's current row, so the caller must have positioned it; the
            ' fallback Nothing means 0 for the Long ids and Nothing for the strings.
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
            RoleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RoleID", Nothing)
            AccountName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountName", Nothing)
            AccountNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumber", Nothing)
            AccountNameAdditional = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNameAdditional", Nothing)
            AccountNumberAdditional = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumberAdditional", Nothing)
            ExportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ExportEntityID", Nothing)
        End Sub

    End Class

End Namespace
