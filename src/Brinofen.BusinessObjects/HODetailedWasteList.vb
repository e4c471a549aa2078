Namespace Global.Brinofen.BusinessObjects

    Public Class HODetailedWasteList
        Inherits DataTable


        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            Merge(table)
        End Sub

    End Class

End Namespace
