Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported sales category record. It keeps its department and POS codes as text, alongside
    ''' From and To unit names and descriptions.
    ''' </summary>
    Public Class SalesItemCategoryImport
        Inherits ImportRecordBase

        Public Property SalesItemCategoryCode As String
        Public Property Description As String
        Public Property SalesItemDeptCode As String
        Public Property PosDepartmentCode As String
        Public Property SortCode As String
        Public Property Status As String
        ''' <summary>
        ''' Not read from the dictionary, so it is Nothing after construction until other code
        ''' assigns it.
        ''' </summary>
        Public Property SalesItemDeptID As Long?
        Public Property FromUnitName As String
        Public Property FromUnitDescription As String
        Public Property ToUnitName As String
        Public Property ToUnitDescription As String

        ''' <summary>
        ''' The base constructor must run first with the dictionary. Each following line then reads
        ''' the key of the same name through the inherited Field(Of T).
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            SalesItemCategoryCode = Field(Of String)("SalesItemCategoryCode")
            Description = Field(Of String)("Description")
            SalesItemDeptCode = Field(Of String)("SalesItemDeptCode")
            PosDepartmentCode = Field(Of String)("PosDepartmentCode")
            SortCode = Field(Of String)("SortCode")
            ' Kept as a String here, unlike the Integer Status on SalesItemCategory.
            Status = Field(Of String)("Status")
            FromUnitName = Field(Of String)("FromUnitName")
            FromUnitDescription = Field(Of String)("FromUnitDescription")
            ToUnitName = Field(Of String)("ToUnitName")
            ToUnitDescription = Field(Of String)("ToUnitDescription")
        End Sub

    End Class

End Namespace
