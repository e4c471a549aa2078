Namespace Global.Brinofen.BusinessObjects

    Public Class ZoneList
        Inherits List(Of Zone)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row into a Zone; an empty result gives an empty list, and
        ''' disposing the reader is left to the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New Zone(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
