Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Maintains training qualifications and the courses linked to them through thin wrappers over
    ''' DataUtility. Each method maps its arguments one-to-one onto named SqlParameters and runs a
    ''' named command. Deletes, inserts and updates go through ExecuteNonQuery and return its
    ''' Integer, while the two lookups go through ExecuteReader and return an open IDataReader.
    ''' Every method takes an optional SqlTransaction, so a caller can run, for example, a
    ''' qualification insert and its course inserts in one transaction.
    ''' </summary>
    Public Class TrainingQualificationCourseData

        Public Shared Function qryRENVATECTrainingCourse_Delete(
            ByVal trainingCourseID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only the ID is sent; any effect on related rows depends on the database command.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingCourse_Delete", {New SqlParameter("@trainingCourseID", trainingCourseID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The qualification ID is taken as Integer here and sent as Int, while the insert and
        ''' update methods send the same ID as Long (BigInt). A caller holding a Long must narrow
        ''' it, and CInt throws OverflowException for values above 2147483647.
        ''' </summary>
        Public Shared Function qryRENVATECTrainingCourse_GetByTrainingQualificationID_Reader(
            ByVal trainingQualificationID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTrainingCourse_GetByTrainingQualificationID", {New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The course-link ID is the last argument here but the first in the update method, so
        ''' positional calls must follow each signature separately.
        ''' </summary>
        Public Shared Function qryRENVATECTrainingCourse_Insert(
            ByVal courseID As Long,
            ByVal trainingQualificationID As Long,
            ByVal trainingCourseID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingCourse_Insert", {
                New SqlParameter("@courseID", courseID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@trainingCourseID", trainingCourseID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingCourse_Update(
            ByVal trainingCourseID As Long,
            ByVal courseID As Long,
            ByVal trainingQualificationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingCourse_Update", {
                New SqlParameter("@trainingCourseID", trainingCourseID),
                New SqlParameter("@courseID", courseID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingQualification_Delete(
            ByVal trainingQualificationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingQualification_Delete", {New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Passes an empty parameter array because the command takes none; the caller must close
        ''' the returned reader once it has read the rows.
        ''' </summary>
        Public Shared Function qryRENVATECTrainingQualification_GetAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTrainingQualification_GetAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' trainingQualificationID is the last argument of the insert and comes right after
        ''' equivalentQualificationID; both are Long, so swapping them compiles without warning.
        ''' </summary>
        Public Shared Function qryRENVATECTrainingQualification_Insert(
            ByVal name As String,
            ByVal code As String,
            ByVal description As String,
            ByVal isExternal As Boolean,
            ByVal learningDuration As Integer,
            ByVal validDuration As Integer,
            ByVal equivalentQualificationID As Long,
            ByVal trainingQualificationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' From the VB types, isExternal goes as a bit, the two durations as Int, and both IDs
            ' as BigInt.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingQualification_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description),
                New SqlParameter("@isExternal", isExternal),
                New SqlParameter("@learningDuration", learningDuration),
                New SqlParameter("@validDuration", validDuration),
                New SqlParameter("@equivalentQualificationID", equivalentQualificationID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The update takes trainingQualificationID first, followed by the same seven values as the
        ''' insert in the same order.
        ''' </summary>
        Public Shared Function qryRENVATECTrainingQualification_Update(
            ByVal trainingQualificationID As Long,
            ByVal name As String,
            ByVal code As String,
            ByVal description As String,
            ByVal isExternal As Boolean,
            ByVal learningDuration As Integer,
            ByVal validDuration As Integer,
            ByVal equivalentQualificationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingQualification_Update", {
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@name", name),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description),
                New SqlParameter("@isExternal", isExternal),
                New SqlParameter("@learningDuration", learningDuration),
                New SqlParameter("@validDuration", validDuration),
                New SqlParameter("@equivalentQualificationID", equivalentQualificationID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
