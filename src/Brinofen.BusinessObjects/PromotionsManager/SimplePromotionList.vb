Namespace Global.Brinofen.BusinessObjects.PromotionsManager

    Public Class SimplePromotionList
        Inherits List(Of SimplePromotion)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Moves through the reader with Read, one SimplePromotion per row, passing
        ''' includeLinkedObjectData on; the reader ends exhausted.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SimplePromotion(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
