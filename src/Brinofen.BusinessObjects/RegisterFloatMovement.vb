Namespace Global.Brinofen.BusinessObjects

    Public Class RegisterFloatMovement

        Public Property SyncId As Long
        Public Property EntityID As Long
        Public Property RegisterFloatMovementTypeID As Long
        Public Property StoreTimeStamp As DateTime
        Public Property CalendarDay As DateTime
        Public Property FloatNumber As Integer
        Public Property Amount As Decimal
        Public Property ExpectedAmount As Decimal
        Public Property Variance As Decimal
        Public Property RunningTotal As Decimal
        Public Property RunningTotalAllRegisterFloats As Decimal
        Public Property ManagerID As Long
        Public Property TeamMemberID As Long
        Public Property ReferenceID As Long
        Public Property IsCurrentValue As Boolean
        Public Property RegisterFloatMovementSummaryID As Long
        Public Property RegisterFloatMovementID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
