' Reads and writes promotion grades and their detail rows, forwarding each call to
' EmployeePromotionGradeData inside the same try/catch. The two reads turn a data reader into a
' list object. The six writes unpack one object's properties into positional arguments and pass
' back the integer the data call returns. Nothing is kept between calls, so any ordering between a
' grade and its details is left to the caller and the data layer.
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data


Public Class EmployeePromotionGradeService
    Public Shared Function GetAllPromotionGrades() As EmployeePromotionGradeList
        ' Stays Nothing when the read fails and the policy swallows the error, so callers must
        ' handle Nothing as well as an empty list.
        Dim results As EmployeePromotionGradeList = Nothing
        Try
            ' The reader is disposed when the Using block ends, so the list constructor must
            ' consume every row before it returns.
            Using dr As IDataReader = EmployeePromotionGradeData.qryMMSEmployeePromotionGrade_GetAll_Reader(Nothing)
                results = New EmployeePromotionGradeList(dr)
            End Using
        Catch ex As Exception
            ' HandleException applies the configured "Service Policy" and returns True when that
            ' policy asks for a rethrow; the bare Throw then rethrows the original exception with
            ' its stack trace. On False the error is swallowed and the method returns its default
            ' value.
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function GetPromotionGradeDetailsByPromotionGradeID(ByVal employeePromotionGradeID As Integer) As EmployeePromotionGradeDetailList
        Dim results As EmployeePromotionGradeDetailList = Nothing
        Try
            Using dr As IDataReader = EmployeePromotionGradeData.qryMMSEmployeePromotionGradeDetail_GetByEmployeePromotionGradeID_Reader(employeePromotionGradeID, Nothing)
                results = New EmployeePromotionGradeDetailList(dr)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

#Region "Promotion Grades"

    Public Shared Function DeletePromotionGrade(ByVal employeePromotionGrade As EmployeePromotionGrade) As Integer
        ' The method returns -1 only when the data call throws and the policy swallows it, for
        ' example when HandleException returns False on a failed delete. Otherwise the data
        ' layer's integer is passed back unchanged.
        Dim results As Integer = -1
        Dim myEmployeePromotionGrade As EmployeePromotionGrade = employeePromotionGrade
        Try
            ' Only the ID is read from the grade, so an object with just EmployeePromotionGradeID
            ' set is enough.
            results = EmployeePromotionGradeData.qryMMSEmployeePromotionGrade_Delete(myEmployeePromotionGrade.EmployeePromotionGradeID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function InsertPromotionGrade(ByVal employeePromotionGrade As EmployeePromotionGrade) As Integer
        Dim results As Integer = -1
        Dim myEmployeePromotionGrade As EmployeePromotionGrade = employeePromotionGrade
        Try
            ' Arguments are positional: GradeCode, Name, Level, TimeHeld and then the ID, whereas
            ' the update sends the ID first. Reordering either list would bind values to the wrong
            ' parameters wherever their types match.
            results = EmployeePromotionGradeData.qryMMSEmployeePromotionGrade_Insert(myEmployeePromotionGrade.GradeCode, _
                                                                           myEmployeePromotionGrade.Name, _
                                                                           myEmployeePromotionGrade.Level, _
                                                                           myEmployeePromotionGrade.TimeHeld, _
                                                                           myEmployeePromotionGrade.EmployeePromotionGradeID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function UpdatePromotionGrade(ByVal employeePromotionGrade As EmployeePromotionGrade) As Integer
        Dim results As Integer = -1
        Dim myEmployeePromotionGrade As EmployeePromotionGrade = employeePromotionGrade
        Try
            results = EmployeePromotionGradeData.qryMMSEmployeePromotionGrade_Update(myEmployeePromotionGrade.EmployeePromotionGradeID, _
                                                                  myEmployeePromotionGrade.GradeCode, _
                                                                  myEmployeePromotionGrade.Name, _
                                                                  myEmployeePromotionGrade.Level, _
                                                                  myEmployeePromotionGrade.TimeHeld, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

#End Region

#Region "Promotion Grade Detail"

    Public Shared Function DeletePromotionGradeDetail(ByVal employeePromotionGradeDetail As EmployeePromotionGradeDetail) As Integer
        Dim results As Integer = -1
        Try
            results = EmployeePromotionGradeData.qryMMSEmployeePromotionGradeDetail_Delete(employeePromotionGradeDetail.EmployeePromotionGradeDetailID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function InsertPromotionGradeDetail(ByVal employeePromotionGradeDetail As EmployeePromotionGradeDetail) As Integer
        Dim results As Integer = -1
        Dim myEmployeePromotionGradeDetail As EmployeePromotionGradeDetail = employeePromotionGradeDetail
        Try
            ' The parent EmployeePromotionGradeID comes first; it is the value
            ' GetPromotionGradeDetailsByPromotionGradeID filters on. TrainingQualificationID and
            ' Note follow, with the detail's own ID last as in the grade insert.
            results = EmployeePromotionGradeData.qryMMSEmployeePromotionGradeDetail_Insert(myEmployeePromotionGradeDetail.EmployeePromotionGradeID, _
                                                                  myEmployeePromotionGradeDetail.TrainingQualificationID, _
                                                                  myEmployeePromotionGradeDetail.Note, _
                                                                  myEmployeePromotionGradeDetail.EmployeePromotionGradeDetailID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function UpdatePromotionGradeDetail(ByVal employeePromotionGradeDetail As EmployeePromotionGradeDetail) As Integer
        Dim results As Integer = -1
        Dim myEmployeePromotionGradeDetail As EmployeePromotionGradeDetail = employeePromotionGradeDetail
        Try
            ' The parent EmployeePromotionGradeID is resent on every update, so it must still be
            ' set on the object, not only the detail ID and the changed fields.
            results = EmployeePromotionGradeData.qryMMSEmployeePromotionGradeDetail_Update(myEmployeePromotionGradeDetail.EmployeePromotionGradeDetailID, _
                                                                  myEmployeePromotionGradeDetail.EmployeePromotionGradeID, _
                                                                  myEmployeePromotionGradeDetail.TrainingQualificationID, _
                                                                  myEmployeePromotionGradeDetail.Note, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

#End Region
End Class
