Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Only Shared functions. The three write functions forward timeout to
    ''' DataUtility.ExecuteNonQuery; the reader function takes no timeout.
    ''' </summary>
    Public Class JobTrainingData

        ''' <summary>
        ''' jobTrainingID is Object, so DBNull.Value sends SQL NULL while Nothing leaves the
        ''' parameter unsent. timeout defaults to 0 and is passed through unchanged.
        ''' </summary>
        Public Shared Function qryMMSJobTraining_Delete(
            ByVal jobTrainingID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSJobTraining_Delete", {New SqlParameter("@jobTrainingID", jobTrainingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns an open reader the caller must dispose. jobID is a typed Long and is always sent
        ''' with a value.
        ''' </summary>
        Public Shared Function qryMMSJobTraining_GetByJobID_Reader(
            ByVal jobID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSJobTraining_GetByJobID", {New SqlParameter("@jobID", jobID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' jobTrainingID is an ordinary input here, so nothing is written back into it after the
        ''' call.
        ''' </summary>
        Public Shared Function qryMMSJobTraining_Insert(
            ByVal jobID As Object,
            ByVal trainingQualificationID As Object,
            ByVal jobTrainingID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSJobTraining_Insert", {
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@jobTrainingID", jobTrainingID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same three IDs as the insert, with jobTrainingID moved first. The returned
        ''' Integer is ExecuteNonQuery's result, unchanged.
        ''' </summary>
        Public Shared Function qryMMSJobTraining_Update(
            ByVal jobTrainingID As Object,
            ByVal jobID As Object,
            ByVal trainingQualificationID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSJobTraining_Update", {
                New SqlParameter("@jobTrainingID", jobTrainingID),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
