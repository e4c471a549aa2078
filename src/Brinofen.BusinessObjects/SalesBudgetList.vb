Namespace Global.Brinofen.BusinessObjects

    Public Class SalesBudget


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesBudgetList
        Inherits List(Of SalesBudget)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesBudget(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
