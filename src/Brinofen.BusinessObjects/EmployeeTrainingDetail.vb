Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeTrainingDetail

        Public Property EmployeeTrainingDetailID As Long
        ''' <summary>
        ''' Read from the same column EmployeeTraining reads, so a detail can be paired with its
        ''' EmployeeTraining by this value.
        ''' </summary>
        Public Property EmployeeTrainingID As Long
        ''' <summary>
        ''' TrainingCourseID is a plain Long; no course data is loaded here.
        ''' </summary>
        Public Property TrainingCourseID As Long
        ''' <summary>
        ''' TargetDate, PercentageComplete and Status have the same types as in EmployeeTraining,
        ''' with the percentage kept as text.
        ''' </summary>
        Public Property TargetDate As DateTime
        Public Property PercentageComplete As String
        Public Property Status As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only; EmployeeTrainingDetailList advances the reader before each
        ''' call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EmployeeTrainingDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeTrainingDetailID", Nothing)
            EmployeeTrainingID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeTrainingID", Nothing)
            TrainingCourseID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingCourseID", Nothing)
            TargetDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TargetDate", Nothing)
            PercentageComplete = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PercentageComplete", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
