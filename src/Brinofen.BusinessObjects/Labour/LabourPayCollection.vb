Namespace Global.Brinofen.BusinessObjects.Labour

    Public Class LabourPayCollection
        Inherits List(Of LabourPay)

    End Class

End Namespace
