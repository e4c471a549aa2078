Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceInstanceList
        Inherits List(Of ImportMapSourceInstance)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads to the end of the reader and adds one item per row, so an empty result set yields
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceInstance(reader))
            End While
        End Sub

    End Class

End Namespace
