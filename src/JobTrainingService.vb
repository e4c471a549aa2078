' Reads and writes records that pair a job ID with a training qualification ID through
' JobTrainingData. Each method makes one data call, and any failure from it is passed to the
' "Service Policy". Reads return Nothing and writes return -1 when a failure is swallowed.
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Public Class JobTrainingService

    ''' <summary>
    ''' Gets the job training list based on job ID
    ''' </summary>
    ''' <returns>A JobTrainingList</returns>
    Public Shared Function GetJobTrainingByJobID(ByVal jobID As Long) As JobTrainingList
        ' Returned as Nothing when the read fails and the policy does not rethrow; the reader is
        ' disposed after the list constructor has consumed it.
        Dim results As JobTrainingList = Nothing
        Try
            Using dr As IDataReader = JobTrainingData.qryMMSJobTraining_GetByJobID_Reader(jobID, Nothing)
                results = New JobTrainingList(dr)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function UpdateJobTraining(ByVal job As JobTraining) As Integer
        Dim results As Integer = -1
        Dim myJobTraining As JobTraining = job
        Try
            ' Each record holds only JobID and TrainingQualificationID besides its own ID. The
            ' update sends the ID first; the insert below sends it last.
            results = JobTrainingData.qryMMSJobTraining_Update(myJobTraining.JobTrainingID, _
                                                                myJobTraining.JobID, _
                                                                myJobTraining.TrainingQualificationID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function InsertJobTraining(ByVal job As JobTraining) As Integer
        Dim results As Integer = -1
        Dim myJobTraining As JobTraining = job
        Try
            results = JobTrainingData.qryMMSJobTraining_Insert(myJobTraining.JobID, _
                                                                myJobTraining.TrainingQualificationID, _
                                                                myJobTraining.JobTrainingID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function DeleteJobTraining(ByVal job As JobTraining) As Integer
        Dim results As Integer = -1
        Try
            ' A failed delete that the policy swallows returns -1; otherwise the data layer's
            ' integer is returned unchanged.
            results = JobTrainingData.qryMMSJobTraining_Delete(job.JobTrainingID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function
End Class
