Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemCategoryImport
        Inherits ImportRecordBase

        Public Property SalesItemCategoryCode As String
        Public Property Description As Boolean
        Public Property SalesItemDeptCode As Boolean
        Public Property PosDepartmentCode As String
        Public Property SortCode As String
        Public Property Status As Boolean
        Public Property SalesItemDeptID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            SalesItemCategoryCode = Field(Of String)("SalesItemCategoryCode")
            Description = Field(Of Boolean)("Description")
            SalesItemDeptCode = Field(Of Boolean)("SalesItemDeptCode")
            PosDepartmentCode = Field(Of String)("PosDepartmentCode")
            SortCode = Field(Of String)("SortCode")
            Status = Field(Of Boolean)("Status")
        End Sub

    End Class

End Namespace
