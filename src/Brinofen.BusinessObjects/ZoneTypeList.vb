Namespace Global.Brinofen.BusinessObjects

    Public Class ZoneTypeList
        Inherits List(Of ZoneType)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader to its end into ZoneType objects in row order; zero rows give an empty
        ''' list, and disposing the reader is left to the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ZoneType(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
