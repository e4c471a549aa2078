Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PaymentType


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

End Namespace
