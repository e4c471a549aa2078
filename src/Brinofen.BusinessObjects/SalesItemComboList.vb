Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemCombo


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesItemComboList
        Inherits List(Of SalesItemCombo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemCombo(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
