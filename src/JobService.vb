' Serves job data to callers as shared functions, each of which calls one generated data-layer
' query and reshapes the result into a DataRow, DataSet, Job, JobList or plain ID. Every query
' runs inside a Try whose Catch hands the exception to the "Service Policy" exception policy. The
' error is rethrown only when that policy asks for it. When an exception is swallowed, the method
' falls through to its default result: Nothing for objects and DataSets, 0 for IDs, and -1 for
' write counts. Callers therefore cannot tell "not found" apart from "failed and suppressed"
' unless the policy rethrows.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data.JobData
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' The service level class for the Jobs
''' </summary>
''' <remarks></remarks>
Public Class JobService
    ''' <summary>
    ''' A job counts as existing exactly when GetByJobID returns a non-Nothing row, so a swallowed
    ''' query error also reads as False.
    ''' </summary>
    Public Shared Function CheckJobExists(ByVal jobID As Long) As Boolean
        Return GetByJobID(jobID) IsNot Nothing
    End Function

    Public Shared Function GetByJobID(ByVal jobID As Long) As DataRow
        Dim data As DataSet = Nothing

        Try
            data = qryMMSJob_GetByJobID(jobID, "tbJob", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' This runs even after a swallowed exception, in which case data is still Nothing and
        ' GetFirstRow receives Nothing.
        Return ServicesUtility.GetFirstRow(data)
    End Function

    Public Shared Function GetIDByName(ByVal jobName As String) As Long
        ' Assigning Nothing to a Long gives 0, which is the value returned for both "no row" and
        ' "unparseable ID".
        Dim jobId As Long = Nothing
        Dim data As DataSet = Nothing

        Try
            data = qryMMSJob_GetByJobName(jobName, "tbJob", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(data) Then
            ' The value goes through ToString and TryParse rather than a cast, so a DBNull JobID
            ' becomes "" and fails the parse, and the method returns 0 instead of throwing.
            If Long.TryParse(data.Tables(0).Rows(0).Item("JobID").ToString(), jobId) Then
                Return jobId
            End If
        End If

        Return Nothing
    End Function

    Public Shared Function GetJobByName(ByVal jobName As String) As Job
        Dim job As Job = Nothing
        Try
            ' Using disposes the reader even if the Job constructor throws. Only the first row is
            ' read, so any duplicate names beyond it are ignored.
            Using dataReader As IDataReader = qryMMSJob_GetByJobName_Reader(jobName)
                If dataReader.Read() Then
                    job = New Job(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return job

    End Function

    Public Shared Function GetJobById(ByVal jobID As Long) As Job
        Dim job As Job = Nothing
        Try
            Using dataReader As IDataReader = qryMMSJob_GetByJobID_Reader(jobID)
                If dataReader.Read() Then
                    job = New Job(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return job
    End Function

    Public Shared Function ListAll() As DataSet
        Dim data As DataSet = Nothing

        Try
            data = qryMMSJob_ListAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        End If

        Return Nothing
    End Function

    Public Shared Function GetByPosCode(ByVal entityId As Long, ByVal posCode As String) As Long
        Dim data As DataSet = Nothing

        Try
            data = qryMMSJob_GetByPosCode(entityId, posCode, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(data) Then
            ' This CLng sits outside the Try. A DBNull or non-numeric JobId throws here directly,
            ' without passing through the exception policy.
            Return CLng(data.Tables(0).Rows(0)("JobId"))
        End If

        Return 0
    End Function

    Public Shared Function GetPrimaryJob(ByVal employeeID As Long) As Long
        Dim data As DataSet = Nothing

        Try
            data = EmployeeJobData.qryMMSEmployeeJob_GetPrimaryJobID_ByEmployeeID(employeeID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(data) Then
            ' A result of 0 means either the employee has no primary job row or the query error
            ' was swallowed.
            Return CLng(data.Tables(0).Rows(0)("JobID"))
        End If

        Return 0
    End Function

    Public Shared Function DeleteJob(ByVal job As Job) As Integer
        ' -1 survives only when the query throws and the policy swallows the exception, so it
        ' marks a failed delete rather than a row count.
        Dim result As Integer = -1
        Try
            result = qryMMSJob_Delete(job.JobID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function InsertJob(ByVal job As Job) As Integer
        Dim result As Integer = -1
        Try
            With job
                ' The arguments must follow the query's parameter order. Insert takes JobID last,
                ' whereas UpdateJob passes it first.
                result = qryMMSJob_Insert(.Name, .SortOrder, .CalculatePayroll, .EarlyClockIn, .EarlyClockOut, _
                                          .LateClockIn, .LateClockOut, .LabourAgeCategoryID, .JobID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function UpdateJob(ByVal job As Job) As Integer
        Dim result As Integer = -1
        Try
            With job
                result = qryMMSJob_Update(.JobID, .Name, .SortOrder, .CalculatePayroll, .EarlyClockIn, _
                                          .EarlyClockOut, .LateClockIn, .LateClockOut, .LabourAgeCategoryID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ListAllJobs() As JobList
        Dim jobList As JobList = Nothing
        Try
            Using dataReader As IDataReader = qryMMSJob_ListAll_Reader()
                ' JobList consumes the whole reader inside the Using. If that construction fails
                ' and the error is swallowed, Nothing is returned.
                jobList = New JobList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return jobList
    End Function

    Public Shared Function GetJobsForDropdown() As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryMMSJob_ForDropdown("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        End If

        Return Nothing
    End Function

    Public Shared Function GetJobsAndRolesAll() As DataSet
        Dim myDataSet As DataSet = New DataSet()             'create new dataset
        ' The tables must be added in this order because the reader's first result set fills
        ' tbJobTypes and its second fills tbLabourRole.
        myDataSet.Tables.Add(New DataTable("tbJobTypes"))     'add tables to dataset
        myDataSet.Tables.Add(New DataTable("tbLabourRole"))
        ' Constraint checks stay off while the loads run, so rows that break a key or constraint
        ' do not abort the load.
        myDataSet.EnforceConstraints = False                 'turn of constraints so we can grab data 
        Try
            ' The UseAgeCategories configuration integer is read on every call and passed to the
            ' query, so a configuration change takes effect on the next call.
            Using dataReader As IDataReader = qryMMSJobsAndRoles_GetAll_Reader(ConfigurationService.GetConfigurationInteger(ConfigurationEnum.UseAgeCategories))
                myDataSet.Tables("tbJobTypes").Load(dataReader)
                ' DataTable.Load moves the reader to its next result set after filling a table,
                ' which lets this second Load pick up the role rows.
                myDataSet.Tables("tbLabourRole").Load(dataReader)
                ' Load closes the reader once no result sets remain, so the explicit Close runs
                ' only if it is still open.
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' If DataSetValid rejects the DataSet, Nothing is returned, even though both tables were
        ' created empty up front.
        If ServicesUtility.DataSetValid(myDataSet) Then
            Return myDataSet
        End If
        Return Nothing
    End Function

End Class
