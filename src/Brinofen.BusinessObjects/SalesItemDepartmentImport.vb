Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported department row. Its values are pulled from the dictionary by key name through
    ''' the inherited Field(Of T).
    ''' </summary>
    Public Class SalesItemDepartmentImport
        Inherits ImportRecordBase

        Public Property Description As String
        Public Property SalesItemDeptCode As String
        Public Property Status As String
        ''' <summary>
        ''' A Long rather than text, so Field(Of Long) must convert whatever the dictionary holds
        ''' under "SortCode".
        ''' </summary>
        Public Property SortCode As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            Description = Field(Of String)("Description")
            SalesItemDeptCode = Field(Of String)("SalesItemDeptCode")
            Status = Field(Of String)("Status")
            SortCode = Field(Of Long)("SortCode")
        End Sub

    End Class

End Namespace
