Namespace Global.Brinofen.BusinessObjects

    Public Class WebSite


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WebSiteList
        Inherits List(Of WebSite)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WebSite(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
