Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one link row that pairs a job with a training qualification, under its own key.
    ''' </summary>
    Public Class JobTraining

        Public Property JobTrainingID As Long
        Public Property JobID As Long
        Public Property TrainingQualificationID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the three key columns by name from the row the reader is already on.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            JobTrainingID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "JobTrainingID", Nothing)
            JobID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "JobID", Nothing)
            TrainingQualificationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingQualificationID", Nothing)
        End Sub

    End Class

End Namespace
