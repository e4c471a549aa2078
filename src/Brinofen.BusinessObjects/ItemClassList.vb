Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemClass with one entry per row of a reader's result set, in the order the
    ''' reader returns them.
    ''' </summary>
    Public Class ItemClassList
        Inherits List(Of ItemClass)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The loop stops when Read returns False, so an empty result set gives an empty list.
            ' The reader is left at its end and stays open for the caller to dispose.
            While reader.Read()
                Add(New ItemClass(reader))
            End While
        End Sub

    End Class

End Namespace
