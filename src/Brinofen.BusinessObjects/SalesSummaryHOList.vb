Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Sales totals tagged with an EntityID, so a list of these holds one line per entity row
    ''' returned by the query.
    ''' </summary>
    Public Class SalesSummaryHO

        Public Property EntityID As Long
        Public Property GrossSales As Decimal
        Public Property Tax As Decimal
        Public Property NetSales As Decimal
        Public Property Discounts As Decimal
        ''' <summary>
        ''' A Long here, whereas SalesSummary uses Integer for the same figure.
        ''' </summary>
        Public Property CustomerCount As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads six columns through ReadField from the current row, which the list constructor has
        ''' already advanced to.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(reader, "EntityID")
            GrossSales = ReadField(reader, "GrossSales")
            Tax = ReadField(reader, "Tax")
            NetSales = ReadField(reader, "NetSales")
            Discounts = ReadField(reader, "Discounts")
            CustomerCount = ReadField(reader, "CustomerCount")
        End Sub

    End Class

    Public Class SalesSummaryHOList
        Inherits List(Of SalesSummaryHO)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads to the end of the reader, adding one entity line per row in reader order.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesSummaryHO(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
