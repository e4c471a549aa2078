Namespace Global.Brinofen.BusinessObjects

    Public Class StandardOrder

        Public Property VendorID As Long
        Public Property StandardOrder As Integer
        Public Property OrderClassID As Long
        Public Property EntityID As Long
        Public Property VendorEntityStandardOrderID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
