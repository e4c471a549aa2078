Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One of the jobs of an employee import record, with its schedule pay scale type.</summary>
    Public Class EmployeeJob
        Inherits ImportRecordBase

        Public Property Job As String
        Public Property JobID As Long
        Public Property SchedulePayScaleType As String
        Public Property SchedulePayScaleTypeID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            Job = Field(Of String)("Job")
            SchedulePayScaleType = Field(Of String)("SchedulePayScaleType")
        End Sub

    End Class

End Namespace
