Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Adds nothing to List; callers fill it with CustomerSalesReport rows themselves.
    ''' </summary>
    <Serializable()>
    Public Class CustomerSalesReportList
        Inherits List(Of CustomerSalesReport)
    End Class

End Namespace
