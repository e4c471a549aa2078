Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ComboRecognitionList
        Inherits List(Of ComboRecognition)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ComboRecognition per remaining row of the reader, in read order. No rows leaves
        ''' the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ComboRecognition(reader))
            End While
        End Sub
    End Class

End Namespace
