Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One vendor's share of an order split, with its ItemCount, read by column name from the
    ''' reader's current row.
    ''' </summary>
    Public Class VendorSplit

        Public Property VendorID As Long
        Public Property VendorName As String
        Public Property Status As Integer
        Public Property OrderItemCode As String
        Public Property ItemCount As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorID = ReadField(reader, "VendorID")
            VendorName = ReadField(reader, "VendorName")
            Status = ReadField(reader, "Status")
            OrderItemCode = ReadField(reader, "OrderItemCode")
            ItemCount = ReadField(reader, "ItemCount")
        End Sub

    End Class

    Public Class VendorSplitList
        Inherits List(Of VendorSplit)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the reader row by row and adds one VendorSplit for each row. The list keeps the
        ''' reader's order, so any sorting has to come from the query or be applied afterwards.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorSplit(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
