Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemDescription


        Public Sub New()
        End Sub

    End Class

    Public Class SalesItemDescriptionList
        Inherits List(Of SalesItemDescription)

        Public Sub New()
        End Sub

    End Class

End Namespace
