Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TrainingQualificationCourseData

        Public Shared Function qryRENVATECTrainingCourse_Delete(
            ByVal trainingCourseID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingCourse_Delete", {New SqlParameter("@trainingCourseID", trainingCourseID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingCourse_GetByTrainingQualificationID_Reader(
            ByVal trainingQualificationID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTrainingCourse_GetByTrainingQualificationID", {New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingCourse_Insert(
            ByVal courseID As Object,
            ByVal trainingQualificationID As Object,
            ByVal trainingCourseID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingCourse_Insert", {
                New SqlParameter("@courseID", courseID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@trainingCourseID", trainingCourseID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingCourse_Update(
            ByVal trainingCourseID As Object,
            ByVal courseID As Object,
            ByVal trainingQualificationID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingCourse_Update", {
                New SqlParameter("@trainingCourseID", trainingCourseID),
                New SqlParameter("@courseID", courseID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingQualification_Delete(
            ByVal trainingQualificationID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrainingQualification_Delete", {New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingQualification_GetAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTrainingQualification_GetAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrainingQualification_Insert(
            ByVal name As Object,
            ByVal code As Object,
            ByVal description As Object,
            ByVal isExternal As Object,
            ByVal learningDuration As Object,
            ByVal validDuration As Object,
            ByVal equivalentQualificationID As Object,
            ByVal trainingQualificationID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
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

        Public Shared Function qryRENVATECTrainingQualification_Update(
            ByVal trainingQualificationID As Object,
            ByVal name As Object,
            ByVal code As Object,
            ByVal description As Object,
            ByVal isExternal As Object,
            ByVal learningDuration As Object,
            ByVal validDuration As Object,
            ByVal equivalentQualificationID As Object,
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
