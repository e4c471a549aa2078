Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A department held as plain properties filled by the caller. Status is an Integer here, while
    ''' the import record keeps it as text.
    ''' </summary>
    Public Class SalesItemDepartment

        Public Property Description As String
        Public Property ApplyGST As Boolean
        Public Property SortCode As String
        Public Property Status As Integer
        Public Property SalesItemDeptID As Long
        Public Property SalesItemDept As String

        Public Sub New()
        End Sub

    End Class

End Namespace
