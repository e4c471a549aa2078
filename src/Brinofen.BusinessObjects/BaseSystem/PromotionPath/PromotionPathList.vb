Namespace Global.Brinofen.BusinessObjects.BaseSystem.PromotionPath

    Public Class PromotionPathList
        Inherits List(Of PromotionPath)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PromotionPath(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
