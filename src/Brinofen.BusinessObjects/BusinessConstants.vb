Namespace Global.Brinofen.BusinessObjects

    Public NotInheritable Class BusinessConstants

        ''' <summary>The entity whose settings apply where an entity has none of its own.</summary>
        Public Const DEFAULT_ENTITY_ID As Long = 0

        Private Sub New()
        End Sub

    End Class

End Namespace
