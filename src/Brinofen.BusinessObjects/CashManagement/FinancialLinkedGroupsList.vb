Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialLinkedGroupsList
        Inherits List(Of FinancialLinkedGroups)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each item, so every remaining row becomes one FinancialLinkedGroups in
        ''' order, and an empty result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FinancialLinkedGroups(reader))
            End While
        End Sub

    End Class

End Namespace
