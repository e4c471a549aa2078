Namespace Global.Brinofen.BusinessObjects

    Public Class PromotionPerformance

        Public Property PromoTypeID As Short
        Public Property Description As String
        Public Property Promotions As Long
        Public Property Quantity As Double
        Public Property Amount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies each column of the row by name through ReadField. A missing column or a DBNull
        ''' becomes 0 for PromoTypeID, Promotions, Quantity and Amount, and Nothing for Description.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' PromoTypeID is a Short, so the column value must fit a 16-bit integer or the
            ' conversion throws an overflow.
            PromoTypeID = ReadField(row, "PromoTypeID")
            Description = ReadField(row, "Description")
            Promotions = ReadField(row, "Promotions")
            Quantity = ReadField(row, "Quantity")
            Amount = ReadField(row, "Amount")
        End Sub

    End Class

    Public Class PromotionPerformanceList
        Inherits List(Of PromotionPerformance)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one item per row, in table order.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New PromotionPerformance(row))
            Next
        End Sub

    End Class

End Namespace
