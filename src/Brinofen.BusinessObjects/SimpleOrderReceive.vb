Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds the receiving outcome of one order detail line: over, short, damaged and over-shelf
    ''' quantities, a low-quality flag and comments. Each value is read through MxDataUtility by
    ''' column name from a reader's current row.
    ''' </summary>
    Public Class SimpleOrderReceive

        Public Property TransactionSupplyOrderDetailID As Long
        Public Property OverReceive As Decimal
        ''' <summary>
        ''' Short is a Visual Basic keyword, so the property name is bracketed. The column read into
        ''' it is named Short.
        ''' </summary>
        Public Property [Short] As Decimal
        Public Property Damaged As Decimal
        Public Property LowQuality As Boolean
        Public Property OverShelf As Decimal
        Public Property Comments As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on. SimpleOrderReceiveList calls it once for each
        ''' successful Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderDetailID", Nothing)
            OverReceive = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OverReceive", Nothing)
            [Short] = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Short", Nothing)
            Damaged = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Damaged", Nothing)
            LowQuality = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "LowQuality", Nothing)
            OverShelf = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "OverShelf", Nothing)
            Comments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comments", Nothing)
        End Sub

    End Class

End Namespace
