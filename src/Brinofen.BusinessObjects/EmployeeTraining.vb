Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeTraining

        Public Property EmployeeTrainingID As Long
        Public Property UserID As Long
        Public Property TrainingQualificationID As Long
        ''' <summary>
        ''' As a non-nullable DateTime it can never hold Nothing; assigning Nothing to it gives
        ''' DateTime.MinValue.
        ''' </summary>
        Public Property TargetDate As DateTime
        ''' <summary>
        ''' PercentageComplete and Status are kept as text, so no arithmetic or range check applies
        ''' to the percentage here.
        ''' </summary>
        Public Property PercentageComplete As String
        Public Property Status As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the six columns from the current row; EmployeeTrainingList calls Read before each
        ''' one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EmployeeTrainingID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeTrainingID", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            TrainingQualificationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingQualificationID", Nothing)
            TargetDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TargetDate", Nothing)
            PercentageComplete = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PercentageComplete", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
