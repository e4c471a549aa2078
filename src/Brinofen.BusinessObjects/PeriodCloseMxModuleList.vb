Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodCloseMxModuleList
        Inherits List(Of PeriodCloseMxModule)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one item per remaining row, in reader order. An empty result gives an empty list,
        ''' and the reader is left at its end, not closed.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PeriodCloseMxModule(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
