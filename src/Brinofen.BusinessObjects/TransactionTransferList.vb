Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One stock transfer between two entities, covering both the transfer side and the receive
    ''' side.
    ''' </summary>
    Public Class TransactionTransfer

        Public Property TransferFromEntityID As Long
        Public Property TransferToEntityID As Long
        Public Property TransferDate As DateTime
        Public Property ReceiveDate As DateTime
        Public Property TransferedBy As String
        Public Property ReceivedBy As String
        Public Property TransferStoreDateTime As DateTime
        Public Property ReceiveStoreDateTime As DateTime
        Public Property Comment As String
        Public Property CreateDate As DateTime
        Public Property Transfer As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Every column goes through MxDataUtility.TryGetValueFromReader with Nothing as the
        ''' fallback argument. In VB that is 0 for the Long IDs, DateTime.MinValue for the dates and
        ''' Nothing for the strings. Nothing here calls Read, so the reader must already be on a
        ''' row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransferFromEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransferFromEntityID", Nothing)
            TransferToEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransferToEntityID", Nothing)
            TransferDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransferDate", Nothing)
            ReceiveDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ReceiveDate", Nothing)
            TransferedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TransferedBy", Nothing)
            ReceivedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReceivedBy", Nothing)
            TransferStoreDateTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransferStoreDateTime", Nothing)
            ReceiveStoreDateTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ReceiveStoreDateTime", Nothing)
            Comment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comment", Nothing)
            CreateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CreateDate", Nothing)
            Transfer = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Transfer", Nothing)
        End Sub

    End Class

    Public Class TransactionTransferList
        Inherits List(Of TransactionTransfer)

        ''' <summary>
        ''' The parameterless form gives an empty list, to be filled through Add.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Advances the reader row by row until Read returns False. Each row becomes one
        ''' TransactionTransfer in reader order, and an empty result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionTransfer(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
