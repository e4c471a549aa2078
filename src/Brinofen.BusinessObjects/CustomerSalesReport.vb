Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A customer's row of the customer sales report.</summary>
    <Serializable()>
    Public Class CustomerSalesReport

        Public Property CustomerName As String
        ''' <summary>
        ''' Date is not nullable, so a missing date can only arrive as a real value such as
        ''' Date.MinValue.
        ''' </summary>
        Public Property LastVisitDate As Date
        Public Property Visits As Integer
        Public Property VisitsPreviousPeriod As Integer
        Public Property VisitsYearToDate As Integer
        Public Property FirstVisitDate As Date
        Public Property CardNumber As String
        Public Property AverageSpend As Decimal
        Public Property LastRedemptionDate As Date
        Public Property TotalSpend As Decimal
        Public Property TotalSpendPreviousPeriod As Decimal
        Public Property PointsBalance As Decimal

        ''' <summary>
        ''' All twelve values are positional, and neighbouring parameters often share a type:
        ''' visits, visitsPreviousPeriod and visitsYearToDate are all Integer, and totalSpend,
        ''' totalSpendPreviousPeriod and pointsBalance are all Decimal, so swapped arguments compile
        ''' without error. AverageSpend is stored as passed, and no property here is computed from
        ''' another.
        ''' </summary>
        Public Sub New(ByVal customerName As String, ByVal lastVisitDate As Date, ByVal visits As Integer, ByVal visitsPreviousPeriod As Integer, ByVal visitsYearToDate As Integer, ByVal firstVisitDate As Date, ByVal cardNumber As String, ByVal averageSpend As Decimal, ByVal lastRedemptionDate As Date, ByVal totalSpend As Decimal, ByVal totalSpendPreviousPeriod As Decimal, ByVal pointsBalance As Decimal)
            Me.CustomerName = customerName
            Me.LastVisitDate = lastVisitDate
            Me.Visits = visits
            Me.VisitsPreviousPeriod = visitsPreviousPeriod
            Me.VisitsYearToDate = visitsYearToDate
            Me.FirstVisitDate = firstVisitDate
            Me.CardNumber = cardNumber
            Me.AverageSpend = averageSpend
            Me.LastRedemptionDate = lastRedemptionDate
            Me.TotalSpend = totalSpend
            Me.TotalSpendPreviousPeriod = totalSpendPreviousPeriod
            Me.PointsBalance = pointsBalance
        End Sub

    End Class

End Namespace
