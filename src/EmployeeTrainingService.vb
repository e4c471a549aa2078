' Manages an employee's training records, and the detail rows beneath each one, through
' EmployeeTrainingData. Every method follows the same pattern: one data call inside a try/catch
' that consults the "Service Policy". Reads fetch a parent list by user or a detail list by parent
' ID, wrap the reader in a list object and dispose it. Writes flatten one object into positional
' arguments and return the data call's integer. A swallowed failure shows up as Nothing from a
' read or -1 from a write rather than as an exception.
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data

Public Class EmployeeTrainingService

    ''' <summary>
    ''' userID is a Long, whereas GetDetailsByEmployeeTrainingID takes an Integer
    ''' employeeTrainingID.
    ''' </summary>
    Public Shared Function GetEmployeeTrainingListByUserID(ByVal userID As Long) As EmployeeTrainingList
        Dim results As EmployeeTrainingList = Nothing
        Try
            Using dr As IDataReader = EmployeeTrainingData.qryMMSEmployeeTraining_GetByUserID_Reader(userID, Nothing)
                ' EmployeeTrainingList has to read all rows in its constructor, because the reader
                ' is closed as soon as the Using block exits.
                results = New EmployeeTrainingList(dr)
            End Using
        Catch ex As Exception
            ' Rethrows the original exception only when the policy returns True; on False the
            ' error is dropped and results keeps its Nothing.
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function DeleteEmployeeTraining(ByVal employeeTraining As EmployeeTraining) As Integer
        Dim results As Integer = -1
        Dim myEmployeeTraining As EmployeeTraining = employeeTraining
        Try
            ' Deletes by EmployeeTrainingID alone; what happens to detail rows under this record
            ' is decided in the data layer, not here.
            results = EmployeeTrainingData.qryMMSEmployeeTraining_Delete(myEmployeeTraining.EmployeeTrainingID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function InsertEmployeeTraining(ByVal employeeTraining As EmployeeTraining) As Integer
        Dim results As Integer = -1
        Dim myEmployeeTraining As EmployeeTraining = employeeTraining
        Try
            ' UserID and TrainingQualificationID come first, then TargetDate, PercentageComplete
            ' and Status, with the record's own ID passed last. The update below sends the same
            ' fields with the ID first, so each argument list must be kept in its own order.
            results = EmployeeTrainingData.qryMMSEmployeeTraining_Insert(myEmployeeTraining.UserID, _
                                                                  myEmployeeTraining.TrainingQualificationID, _
                                                                  myEmployeeTraining.TargetDate, _
                                                                  myEmployeeTraining.PercentageComplete, _
                                                                  myEmployeeTraining.Status, _
                                                                  myEmployeeTraining.EmployeeTrainingID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function UpdateEmployeeTraining(ByVal employeeTraining As EmployeeTraining) As Integer
        Dim results As Integer = -1
        Dim myEmployeeTraining As EmployeeTraining = employeeTraining
        Try
            results = EmployeeTrainingData.qryMMSEmployeeTraining_Update(myEmployeeTraining.EmployeeTrainingID, _
                                                                  myEmployeeTraining.UserID, _
                                                                  myEmployeeTraining.TrainingQualificationID, _
                                                                  myEmployeeTraining.TargetDate, _
                                                                  myEmployeeTraining.PercentageComplete, _
                                                                  myEmployeeTraining.Status, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function


#Region "Employee Training detail"

    Public Shared Function GetDetailsByEmployeeTrainingID(ByVal employeeTrainingID As Integer) As EmployeeTrainingDetailList
        Dim results As EmployeeTrainingDetailList = Nothing
        Try
            ' A failure here and a record with no details give different results: Nothing in the
            ' first case, and in the second a list built from an empty reader.
            Using dr As IDataReader = EmployeeTrainingData.qryMMSEmployeeTrainingDetail_GetByEmployeeTrainingID_Reader(employeeTrainingID, Nothing)
                results = New EmployeeTrainingDetailList(dr)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function


    Public Shared Function DeleteEmployeeTrainingDetail(ByVal employeeTrainingDetail As EmployeeTrainingDetail) As Integer
        Dim results As Integer = -1
        Dim myEmployeeTrainingDetail As EmployeeTrainingDetail = employeeTrainingDetail
        Try
            ' Only EmployeeTrainingDetailID is read from the argument.
            results = EmployeeTrainingData.qryMMSEmployeeTrainingDetail_Delete(myEmployeeTrainingDetail.EmployeeTrainingDetailID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function InsertEmployeeTrainingDetail(ByVal employeeTrainingDetail As EmployeeTrainingDetail) As Integer
        Dim results As Integer = -1
        Dim myEmployeeTrainingDetail As EmployeeTrainingDetail = employeeTrainingDetail
        Try
            ' Details carry TrainingCourseID where the parent carries TrainingQualificationID.
            ' They share TargetDate, PercentageComplete and Status, so each level stores its own
            ' values for those fields.
            results = EmployeeTrainingData.qryMMSEmployeeTrainingDetail_Insert(myEmployeeTrainingDetail.EmployeeTrainingID, _
                                                                  myEmployeeTrainingDetail.TrainingCourseID, _
                                                                  myEmployeeTrainingDetail.TargetDate, _
                                                                  myEmployeeTrainingDetail.PercentageComplete, _
                                                                  myEmployeeTrainingDetail.Status, _
                                                                  myEmployeeTrainingDetail.EmployeeTrainingDetailID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function UpdateEmployeeTrainingDetail(ByVal employeeTrainingDetail As EmployeeTrainingDetail) As Integer
        Dim results As Integer = -1
        Dim myEmployeeTrainingDetail As EmployeeTrainingDetail = employeeTrainingDetail
        Try
            ' EmployeeTrainingID is resent after the detail ID, so the parent link must still be
            ' populated on the object being updated.
            results = EmployeeTrainingData.qryMMSEmployeeTrainingDetail_Update(myEmployeeTrainingDetail.EmployeeTrainingDetailID, _
                                                                  myEmployeeTrainingDetail.EmployeeTrainingID, _
                                                                  myEmployeeTrainingDetail.TrainingCourseID, _
                                                                  myEmployeeTrainingDetail.TargetDate, _
                                                                  myEmployeeTrainingDetail.PercentageComplete, _
                                                                  myEmployeeTrainingDetail.Status, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

#End Region

End Class
