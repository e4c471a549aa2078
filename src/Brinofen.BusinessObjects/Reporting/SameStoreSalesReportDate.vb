Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class SameStoreSalesReportDate


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

End Namespace
