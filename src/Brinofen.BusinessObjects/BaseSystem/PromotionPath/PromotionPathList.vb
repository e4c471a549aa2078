Namespace Global.Brinofen.BusinessObjects.BaseSystem.PromotionPath

    Public Class PromotionPathList
        Inherits List(Of Global.Brinofen.PromotionPath.PromotionPath)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                ' The Global prefix resolves the name from the root namespace, so it cannot bind
                ' to the enclosing BaseSystem.PromotionPath namespace instead of the PromotionPath
                ' type.
                Add(New Global.Brinofen.PromotionPath.PromotionPath(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
