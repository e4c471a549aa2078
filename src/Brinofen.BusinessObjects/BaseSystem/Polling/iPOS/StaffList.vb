Namespace Global.Brinofen.BusinessObjects.BaseSystem.Polling.iPOS

    Public Class StaffList
        Inherits List(Of Staff)

        Public Property PosSecurity As Boolean
        Public Property UserID As Long
        Public Property Administrator As String
        Public Property BackOfficePassword As String
        Public Property BackOfficePasswordExpires As DateTime
        Public Property ClockOperator As String
        Public Property ClockPassword As String
        Public Property ClockState As String
        Public Property LabourRate As Decimal
        Public Property LabourSalary As String
        Public Property LabourDeptKey As String
        Public Property EagleDriver As String
        Public Property TFN As String
        Public Property AvailabilityLunch As String
        Public Property AvailabilityDinner As String
        Public Property Notes As String
        Public Property CommissionRate As Decimal
        Public Property AvailabilityBreakfast As String
        Public Property IsSystemUser As String

        Public Sub New()
        End Sub

    End Class

End Namespace
