Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of Job with one entry per reader row, in reader order.
    ''' </summary>
    Public Class JobList
        Inherits List(Of Job)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Zero rows gives an empty list. The reader is consumed to its end and left open.
            While reader.Read()
                Add(New Job(reader))
            End While
        End Sub

    End Class

End Namespace
