Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Covers an employee's training records and their per-course detail rows, each operation being
    ''' a separate named query sent through DataUtility. Training rows are sent with a user and a
    ''' training qualification; detail rows are sent with a training row and a training course. Both
    ''' carry a target date, a percentage and a status. Writes take Object values so DBNull.Value
    ''' can be sent as SQL NULL, while the readers take typed ids and hand an IDataReader to the
    ''' caller.
    ''' </summary>
    Public Class EmployeeTrainingData

        ''' <summary>
        ''' Deletes one training row by id. Detail rows have their own delete,
        ''' qryMMSEmployeeTrainingDetail_Delete, which is not called from here.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTraining_Delete(
            ByVal employeeTrainingID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeTraining_Delete", {New SqlParameter("@employeeTrainingID", employeeTrainingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lists by userID typed as Long, whereas the detail reader below takes an Integer
        ''' employeeTrainingID; the caller disposes the returned reader.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTraining_GetByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEmployeeTraining_GetByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' targetDate and percentageComplete are Object, so no range or type check happens here,
        ''' and a value left as Nothing goes unsupplied rather than as NULL. The training id is the
        ''' last argument here, while qryMMSEmployeeTraining_Update takes it first.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTraining_Insert(
            ByVal userID As Object,
            ByVal trainingQualificationID As Object,
            ByVal targetDate As Object,
            ByVal percentageComplete As Object,
            ByVal status As Object,
            ByVal employeeTrainingID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeTraining_Insert", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@targetDate", targetDate),
                New SqlParameter("@percentageComplete", percentageComplete),
                New SqlParameter("@status", status),
                New SqlParameter("@employeeTrainingID", employeeTrainingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends every column, so even a partial change must pass all the current values; passing
        ''' Nothing for one leaves that parameter unsupplied.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTraining_Update(
            ByVal employeeTrainingID As Object,
            ByVal userID As Object,
            ByVal trainingQualificationID As Object,
            ByVal targetDate As Object,
            ByVal percentageComplete As Object,
            ByVal status As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeTraining_Update", {
                New SqlParameter("@employeeTrainingID", employeeTrainingID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@targetDate", targetDate),
                New SqlParameter("@percentageComplete", percentageComplete),
                New SqlParameter("@status", status)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEmployeeTrainingDetail_Delete(
            ByVal employeeTrainingDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeTrainingDetail_Delete", {New SqlParameter("@employeeTrainingDetailID", employeeTrainingDetailID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' employeeTrainingID is Integer here but Object in the write methods, so an id above
        ''' Integer.MaxValue cannot be passed to this reader.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTrainingDetail_GetByEmployeeTrainingID_Reader(
            ByVal employeeTrainingID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEmployeeTrainingDetail_GetByEmployeeTrainingID", {New SqlParameter("@employeeTrainingID", employeeTrainingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds one course row under a training row; it follows the same argument order rule as the
        ''' parent insert, with the detail id last.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTrainingDetail_Insert(
            ByVal employeeTrainingID As Object,
            ByVal trainingCourseID As Object,
            ByVal targetDate As Object,
            ByVal percentageComplete As Object,
            ByVal status As Object,
            ByVal employeeTrainingDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeTrainingDetail_Insert", {
                New SqlParameter("@employeeTrainingID", employeeTrainingID),
                New SqlParameter("@trainingCourseID", trainingCourseID),
                New SqlParameter("@targetDate", targetDate),
                New SqlParameter("@percentageComplete", percentageComplete),
                New SqlParameter("@status", status),
                New SqlParameter("@employeeTrainingDetailID", employeeTrainingDetailID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Also sends employeeTrainingID, so a detail update must restate its parent id along with
        ''' every other column.
        ''' </summary>
        Public Shared Function qryMMSEmployeeTrainingDetail_Update(
            ByVal employeeTrainingDetailID As Object,
            ByVal employeeTrainingID As Object,
            ByVal trainingCourseID As Object,
            ByVal targetDate As Object,
            ByVal percentageComplete As Object,
            ByVal status As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeTrainingDetail_Update", {
                New SqlParameter("@employeeTrainingDetailID", employeeTrainingDetailID),
                New SqlParameter("@employeeTrainingID", employeeTrainingID),
                New SqlParameter("@trainingCourseID", trainingCourseID),
                New SqlParameter("@targetDate", targetDate),
                New SqlParameter("@percentageComplete", percentageComplete),
                New SqlParameter("@status", status)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
