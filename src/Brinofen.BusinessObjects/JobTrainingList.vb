Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of JobTraining with one entry per reader row.
    ''' </summary>
    Public Class JobTrainingList
        Inherits List(Of JobTraining)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The loop ends when Read returns False, so an empty result set gives an empty list.
            ' The reader is not closed.
            While reader.Read()
                Add(New JobTraining(reader))
            End While
        End Sub

    End Class

End Namespace
