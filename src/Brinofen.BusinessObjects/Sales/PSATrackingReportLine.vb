Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PSATrackingReportLine

        ''' <summary>
        ''' A String, so years compare as text rather than as numbers.
        ''' </summary>
        Public Property FiscalYear As String
        Public Property Stores As Long
        Public Property NetSales As Decimal
        ''' <summary>
        ''' Read as given; not computed from NetSales or Stores here.
        ''' </summary>
        Public Property PSA As Decimal

        ''' <summary>
        ''' Leaves Stores, NetSales and PSA at 0 and FiscalYear at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            FiscalYear = ReadField(row, "FiscalYear")
            Stores = ReadField(row, "Stores")
            NetSales = ReadField(row, "NetSales")
            PSA = ReadField(row, "PSA")
        End Sub

    End Class

End Namespace
