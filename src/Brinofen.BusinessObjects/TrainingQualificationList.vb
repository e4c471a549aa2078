Namespace Global.Brinofen.BusinessObjects

    Public Class TrainingQualificationList
        Inherits List(Of TrainingQualification)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each row and adds one TrainingQualification per row, in order. An
        ''' empty reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TrainingQualification(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
