Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleDependencyList
        Inherits List(Of MxModuleDependency)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes every remaining row of the reader, one dependency per row, and passes the flag
        ''' on to each item's constructor.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New MxModuleDependency(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
