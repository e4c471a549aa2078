Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries a sales category twice over. The Category-prefixed fields and the plain Description,
    ''' Status, ApplyGST and SortCode are independent properties, so setting one set never updates
    ''' the other. There is no reader constructor, so callers fill it property by property.
    ''' </summary>
    Public Class SalesItemCategory

        Public Property ItemSalesCategoryId As Long
        Public Property PosDepartmentCode As String
        Public Property CategoryName As String
        Public Property CategoryDescription As String
        Public Property CategoryStatus As Integer
        Public Property CategorySortCode As String
        Public Property CategoryApplyGST As Boolean
        Public Property SalesItemDeptId As Long
        Public Property ItemSalesCategory As String
        Public Property Description As String
        Public Property Status As Integer
        Public Property ApplyGST As Boolean
        Public Property SortCode As String

        Public Sub New()
        End Sub

    End Class

End Namespace
