''' <summary>
''' Drives the pump reconciliation service on rows seeded for entity 34090: a day's rows are listed
''' by pump, checked against variance limits, authorised together, then deleted by pump id, each
''' step relying on the state the step before left. A day with no rows must read as not authorised.
''' </summary>
Public Class FuelPumpReconTests

    <Fact>
    Public Sub DaysMeterReadingsAreListedCheckedForVarianceAndAuthorisedTogether()
        Dim day As New Date(2026, 12, 14)
        Sql("DELETE FROM EntityFuelPumpRecon WHERE EntityID = 34090; INSERT INTO EntityFuelPumpRecon (EntityID, BusinessDay, EntityPumpID, Variance, Status) VALUES (34090, '2026-12-14', 340091, -12.5, TRUE), (34090, '2026-12-14', 340092, 3, FALSE)")
        Assert.Equal({340091L, 340092L}, FuelPumpReconServices.ListPumpReconciliation(34090, day).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("EntityPumpID"))))
        ' Variances are -12.5 and 3, so a limit of 10 must count as exceeded and a limit of 15
        ' must not.
        Assert.True(FuelPumpReconServices.IsOverVarianceToleranceLimit(34090, day, 10D))
        Assert.False(FuelPumpReconServices.IsOverVarianceToleranceLimit(34090, day, 15D))
        Assert.False(FuelPumpReconServices.IsAllMeterReadingAuthorised(34090, day))
        FuelPumpReconServices.AuthoriseMeterReading(34090, day, True)
        Assert.True(FuelPumpReconServices.IsAllMeterReadingAuthorised(34090, day))
        Assert.Equal(1, FuelPumpReconServices.DeleteByEntityPumpID(340092))
    End Sub

    <Fact>
    Public Sub DayWithoutMeterReadingsIsNotAuthorised()
        Assert.False(FuelPumpReconServices.IsAllMeterReadingAuthorised(34099, New Date(2026, 12, 14)))
    End Sub

End Class
