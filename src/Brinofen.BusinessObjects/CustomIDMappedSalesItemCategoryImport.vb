Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported sales item category keyed by a source-system ID.</summary>
    Public Class CustomIDMappedSalesItemCategoryImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The source-system key for the category.
        ''' </summary>
        Public Property ExternalLinkID As String
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long
        ''' <summary>
        ''' The department comes as a text code, not as SalesItemDeptID; the constructor does not
        ''' resolve it.
        ''' </summary>
        Public Property PosDepartmentCode As String
        Public Property ItemSalesCategory As String
        Public Property Description As String
        Public Property Status As Integer
        Public Property ApplyGST As Boolean
        Public Property SortCode As Integer
        Public Property SalesItemDeptID As Long
        ''' <summary>
        ''' This system's ID for the category, which the constructor does not set.
        ''' </summary>
        Public Property ItemSalesCategoryID As Long

        ''' <summary>
        ''' Reads seven values after the base constructor: four as text, Status and SortCode as
        ''' Integer, and ApplyGST as Boolean; ImportMapSourceSystemID, ImportEntityID,
        ''' SalesItemDeptID and ItemSalesCategoryID stay 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ExternalLinkID = Field(Of String)("ExternalLinkID")
            PosDepartmentCode = Field(Of String)("PosDepartmentCode")
            ItemSalesCategory = Field(Of String)("ItemSalesCategory")
            Description = Field(Of String)("Description")
            Status = Field(Of Integer)("Status")
            ApplyGST = Field(Of Boolean)("ApplyGST")
            SortCode = Field(Of Integer)("SortCode")
        End Sub

    End Class

End Namespace
