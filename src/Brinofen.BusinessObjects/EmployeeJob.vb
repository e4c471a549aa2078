Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeJob
        Inherits ImportRecordBase

        Public Property Job As String
        Public Property JobID As Long
        Public Property SchedulePayScaleType As String
        Public Property SchedulePayScaleTypeID As Long
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            SchedulePayScaleType = Field(Of String)("SchedulePayScaleType")
        End Sub

    End Class

End Namespace
