Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One product mix line for a sales item: the quantity, and the sales amounts with and without
    ''' GST.
    ''' </summary>
    Public Class SalesItemProductMix

        Public Property SalesItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        ''' <summary>
        ''' A Double, unlike the Decimal sales amounts, so quantities carry binary rounding; for
        ''' example, 0.1 + 0.2 gives 0.30000000000000004.
        ''' </summary>
        Public Property Quantity As Double
        Public Property Sales_Incl_GST As Decimal
        Public Property Sales_Excl_GST As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads six columns from the current row through ReadField. The reader must already be on
        ''' a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemID = ReadField(reader, "SalesItemID")
            ItemCode = ReadField(reader, "ItemCode")
            Description = ReadField(reader, "Description")
            Quantity = ReadField(reader, "Quantity")
            Sales_Incl_GST = ReadField(reader, "Sales_Incl_GST")
            Sales_Excl_GST = ReadField(reader, "Sales_Excl_GST")
        End Sub

    End Class

    Public Class SalesItemProductMixList
        Inherits List(Of SalesItemProductMix)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills the list with one mix line per row until the reader is exhausted.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemProductMix(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
