Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Sales totals from one query row: net, gross, tax, discounts and customer count.
    ''' </summary>
    Public Class SalesSummary

        Public Property NetSales As Decimal
        Public Property GrossSales As Decimal
        Public Property Tax As Decimal
        Public Property Discounts As Decimal
        Public Property CustomerCount As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the five columns from the current row. Nothing here advances the reader, so the
        ''' caller must call Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            NetSales = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "NetSales", Nothing)
            GrossSales = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "GrossSales", Nothing)
            Tax = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Tax", Nothing)
            Discounts = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Discounts", Nothing)
            CustomerCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CustomerCount", Nothing)
        End Sub

    End Class

End Namespace
