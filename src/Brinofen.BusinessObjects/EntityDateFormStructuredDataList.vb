Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormStructuredDataList
        Inherits List(Of EntityDateFormStructuredData)

    End Class

End Namespace
