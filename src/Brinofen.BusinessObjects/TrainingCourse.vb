Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds three IDs: this record's own, a TrainingQualificationID and a CourseID.
    ''' </summary>
    Public Class TrainingCourse

        Public Property TrainingCourseID As Long
        Public Property TrainingQualificationID As Long
        Public Property CourseID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the three ID columns of the current row. The Nothing passed as each fallback is 0
        ''' when taken as a Long.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TrainingCourseID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingCourseID", Nothing)
            TrainingQualificationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingQualificationID", Nothing)
            CourseID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CourseID", Nothing)
        End Sub

    End Class

End Namespace
