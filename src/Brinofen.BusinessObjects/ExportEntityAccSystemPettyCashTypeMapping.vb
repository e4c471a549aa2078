Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of account numbers and names, main and additional, keyed by export entity,
    ''' accounting system and petty cash type, with an optional sub type.
    ''' </summary>
    Public Class ExportEntityAccSystemPettyCashTypeMapping

        Public Property AccSystemID As Long
        Public Property PettyCashTypeID As Long
        ''' <summary>
        ''' Nullable, unlike the other ids: it is read as Long? with fallback Nothing, so a fallback
        ''' stays Nothing instead of becoming 0.
        ''' </summary>
        Public Property PettyCashSubTypeID As Long?
        Public Property AccountNumber As String
        Public Property AccountName As String
        Public Property AccountNumberAdditional As String
        Public Property AccountNameAdditional As String
        Public Property ExportEntityID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Each read takes one named column of the reader's current row, and each fallback is
            ' Nothing, which VB turns into 0 for a Long and leaves as Nothing for a String, so a
            ' fallback id and a real 0 look the same.
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
            PettyCashTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PettyCashTypeID", Nothing)
            PettyCashSubTypeID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "PettyCashSubTypeID", Nothing)
            AccountNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumber", Nothing)
            AccountName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountName", Nothing)
            AccountNumberAdditional = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumberAdditional", Nothing)
            AccountNameAdditional = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNameAdditional", Nothing)
            ExportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ExportEntityID", Nothing)
        End Sub

    End Class

End Namespace
