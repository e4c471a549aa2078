Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Provides create, read, update and delete calls for promotion grades and for their detail
    ''' rows, each sending one named query through DataUtility. Grades and details are separate
    ''' calls, so a caller that wants a grade and its details to change together passes the same
    ''' transaction to each. Most values are typed Object, which lets callers send DBNull.Value for
    ''' SQL NULL.
    ''' </summary>
    Public Class EmployeePromotionGradeData

        Public Shared Function qryMMSEmployeePromotionGrade_Delete(
            ByVal employeePromotionGradeID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeePromotionGrade_Delete", {New SqlParameter("@employeePromotionGradeID", employeePromotionGradeID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEmployeePromotionGrade_GetAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' No parameters are needed, so an empty SqlParameter array is passed rather than
            ' Nothing. The returned reader belongs to the caller to dispose.
            Return DataUtility.ExecuteReader("qryMMSEmployeePromotionGrade_GetAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The grade id is the last argument here but the first in
        ''' qryMMSEmployeePromotionGrade_Update, so positional callers must follow each method's own
        ''' order. It is sent as a plain input and is not read back.
        ''' </summary>
        Public Shared Function qryMMSEmployeePromotionGrade_Insert(
            ByVal gradeCode As Object,
            ByVal name As Object,
            ByVal level As Object,
            ByVal timeHeld As Object,
            ByVal employeePromotionGradeID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeePromotionGrade_Insert", {
                New SqlParameter("@gradeCode", gradeCode),
                New SqlParameter("@name", name),
                New SqlParameter("@level", level),
                New SqlParameter("@timeHeld", timeHeld),
                New SqlParameter("@employeePromotionGradeID", employeePromotionGradeID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEmployeePromotionGrade_Update(
            ByVal employeePromotionGradeID As Object,
            ByVal gradeCode As Object,
            ByVal name As Object,
            ByVal level As Object,
            ByVal timeHeld As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeePromotionGrade_Update", {
                New SqlParameter("@employeePromotionGradeID", employeePromotionGradeID),
                New SqlParameter("@gradeCode", gradeCode),
                New SqlParameter("@name", name),
                New SqlParameter("@level", level),
                New SqlParameter("@timeHeld", timeHeld)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes a single detail row by its own id. The grade delete above is a separate call and
        ''' does not invoke this one.
        ''' </summary>
        Public Shared Function qryMMSEmployeePromotionGradeDetail_Delete(
            ByVal employeePromotionGradeDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeePromotionGradeDetail_Delete", {New SqlParameter("@employeePromotionGradeDetailID", employeePromotionGradeDetailID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The parent id is Integer here, while the write methods take it as Object, so this reader
        ''' cannot be asked for NULL and cannot take a value above Integer.MaxValue.
        ''' </summary>
        Public Shared Function qryMMSEmployeePromotionGradeDetail_GetByEmployeePromotionGradeID_Reader(
            ByVal employeePromotionGradeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEmployeePromotionGradeDetail_GetByEmployeePromotionGradeID", {New SqlParameter("@employeePromotionGradeID", employeePromotionGradeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Links a grade to a training qualification with a note. As with the grade insert, the
        ''' detail id comes last here and first in the matching update.
        ''' </summary>
        Public Shared Function qryMMSEmployeePromotionGradeDetail_Insert(
            ByVal employeePromotionGradeID As Object,
            ByVal trainingQualificationID As Object,
            ByVal note As Object,
            ByVal employeePromotionGradeDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeePromotionGradeDetail_Insert", {
                New SqlParameter("@employeePromotionGradeID", employeePromotionGradeID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@note", note),
                New SqlParameter("@employeePromotionGradeDetailID", employeePromotionGradeDetailID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Also sends the parent grade id, so callers must supply it even when only the note
        ''' changes.
        ''' </summary>
        Public Shared Function qryMMSEmployeePromotionGradeDetail_Update(
            ByVal employeePromotionGradeDetailID As Object,
            ByVal employeePromotionGradeID As Object,
            ByVal trainingQualificationID As Object,
            ByVal note As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeePromotionGradeDetail_Update", {
                New SqlParameter("@employeePromotionGradeDetailID", employeePromotionGradeDetailID),
                New SqlParameter("@employeePromotionGradeID", employeePromotionGradeID),
                New SqlParameter("@trainingQualificationID", trainingQualificationID),
                New SqlParameter("@note", note)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
