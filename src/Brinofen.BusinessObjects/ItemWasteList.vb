Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemWaste with one entry per reader row.
    ''' </summary>
    Public Class ItemWasteList
        Inherits List(Of ItemWaste)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The loop runs until Read returns False, so an empty result set gives an empty list.
            ' The reader is left open.
            While reader.Read()
                Add(New ItemWaste(reader))
            End While
        End Sub

    End Class

End Namespace
