Namespace Global.Brinofen.BusinessObjects.BaseSystem.Forms

    Public Class EntityDateFormScalarDataList
        Inherits List(Of EntityDateFormScalarData)

    End Class

End Namespace
