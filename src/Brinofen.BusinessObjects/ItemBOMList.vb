Namespace Global.Brinofen.BusinessObjects

    Public Class ItemBOMList
        Inherits List(Of ItemBOM)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row into an ItemBOM, keeping row order, and leaves the reader at
        ''' its end.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ItemBOM(reader))
            End While
        End Sub

    End Class

End Namespace
