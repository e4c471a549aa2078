Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeePromotionGradeDetail

        Public Property EmployeePromotionGradeDetailID As Long
        ''' <summary>
        ''' Read from a column with the same name as EmployeePromotionGrade's ID, so details can be
        ''' matched to grades by this value.
        ''' </summary>
        Public Property EmployeePromotionGradeID As Long
        ''' <summary>
        ''' TrainingQualificationID has the same column name that EmployeeTraining reads.
        ''' </summary>
        Public Property TrainingQualificationID As Long
        Public Property Note As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four columns from the current row; EmployeePromotionGradeDetailList calls Read
        ''' before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EmployeePromotionGradeDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeePromotionGradeDetailID", Nothing)
            EmployeePromotionGradeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeePromotionGradeID", Nothing)
            TrainingQualificationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingQualificationID", Nothing)
            Note = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Note", Nothing)
        End Sub

    End Class

End Namespace
