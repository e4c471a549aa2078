Namespace Global.Brinofen.BusinessObjects

    Public Class LocalisationList
        Inherits List(Of Localisation)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, building one Localisation per row and passing
        ''' includeLinkedObjectData on; no rows leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New Localisation(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
