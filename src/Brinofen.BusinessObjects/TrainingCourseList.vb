Namespace Global.Brinofen.BusinessObjects

    Public Class TrainingCourseList
        Inherits List(Of TrainingCourse)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each row and adds one TrainingCourse per row, in order. An empty
        ''' reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TrainingCourse(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
