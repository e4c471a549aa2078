Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupHierarchyList
        Inherits List(Of FinancialGroupHierarchy)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one FinancialGroupHierarchy per row, in reader order; no rows give an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FinancialGroupHierarchy(reader))
            End While
        End Sub

    End Class

End Namespace
