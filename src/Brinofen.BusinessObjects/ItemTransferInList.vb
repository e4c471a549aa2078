Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemTransferIn with one entry per reader row.
    ''' </summary>
    Public Class ItemTransferInList
        Inherits List(Of ItemTransferIn)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The loop stops at the first failed Read, so an empty result set gives an empty list.
            ' The reader stays open.
            While reader.Read()
                Add(New ItemTransferIn(reader))
            End While
        End Sub

    End Class

End Namespace
