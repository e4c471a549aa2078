Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class ProductGPByStoreReportLine


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

End Namespace
