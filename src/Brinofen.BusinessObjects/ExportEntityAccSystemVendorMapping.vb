Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of account numbers and names, main and additional, for a vendor under an export
    ''' entity and accounting system.
    ''' </summary>
    Public Class ExportEntityAccSystemVendorMapping

        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property VendorID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountNameAdditional As String
        Public Property AccountNumberAdditional As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Each read takes one named column of the reader's current row; the fallback Nothing
            ' is 0 for the Long ids and Nothing for the strings, so a fallback VendorID and a real
            ' 0 look the same.
            ExportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ExportEntityID", Nothing)
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            AccountName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountName", Nothing)
            AccountNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumber", Nothing)
            AccountNameAdditional = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNameAdditional", Nothing)
            AccountNumberAdditional = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumberAdditional", Nothing)
        End Sub

    End Class

End Namespace
