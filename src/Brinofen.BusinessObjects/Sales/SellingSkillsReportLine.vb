Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class SellingSkillsReportLine

        Public Property EntityID As Long
        Public Property Customers As Decimal
        Public Property Items As Double
        ''' <summary>
        ''' Read as given, not computed as Items divided by Customers here, so no division by zero
        ''' happens in this class.
        ''' </summary>
        Public Property ItemsPerCustomer As Double
        ''' <summary>
        ''' Also read as given rather than derived from Customers.
        ''' </summary>
        Public Property SalesPerCustomer As Decimal

        ''' <summary>
        ''' Leaves every property at 0.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            Customers = ReadField(row, "Customers")
            Items = ReadField(row, "Items")
            ItemsPerCustomer = ReadField(row, "ItemsPerCustomer")
            SalesPerCustomer = ReadField(row, "SalesPerCustomer")
        End Sub

    End Class

End Namespace
