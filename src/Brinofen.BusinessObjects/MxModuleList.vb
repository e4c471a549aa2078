Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleList
        Inherits List(Of MxModule)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until Read returns False and adds one MxModule per row; the reader is left open
        ''' for its owner.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New MxModule(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
