Namespace Global.Brinofen.BusinessObjects

    Public Class RewardsScheme


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class RewardsSchemeList
        Inherits List(Of RewardsScheme)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New RewardsScheme(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
