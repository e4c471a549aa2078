Imports Brinofen.BusinessObjects

''' <summary>
''' Builds business objects in memory and checks their status flags, copy equality and setting
''' lookups without a database.
''' </summary>
Public Class BusinessObjectsACTests

    <Fact>
    Public Sub HiddenReportKeepsItsStatusAndReportsHidden()
        ' CombineStatus packs Pending and the hidden flag into one status value, so IsHidden and
        ' IsPending both read true from it; these assertions read none of the other constructor
        ' arguments.
        Dim report As New CachedReport(0, "r", "", 0, "", Date.UtcNow, 1, "", CachedReport.CachedReportType.Export, 1, "", CachedReport.CombineStatus(CachedReport.CachedReportStatus.Pending, True),
                                       Long.MinValue, Nothing, Date.MinValue, Guid.Empty, Date.MinValue, "", Nothing, Nothing, Nothing)
        Assert.True(report.IsHidden)
        Assert.True(report.IsPending)
        ' Assigning a new combined value replaces both parts at once: Ready with hidden False
        ' turns IsHidden off and IsReady on.
        report.ReportStatus = CachedReport.CombineStatus(CachedReport.CachedReportStatus.Ready, False)
        Assert.False(report.IsHidden)
        Assert.True(report.IsReady)
    End Sub

    <Fact>
    Public Sub CopiedShiftDiffersOnlyOnceAPayTimeChanges()
        Dim shift As New AttendShift With {.AttendShiftID = 7, .PayStartTime = New Date(2026, 1, 5, 9, 0, 0), .PayEndTime = New Date(2026, 1, 5, 17, 0, 0)}
        Dim copy As New AttendShift(shift)
        ' The copy constructor takes over the shift's fields, so the overloaded = holds until a
        ' pay time is changed.
        Assert.True(copy = shift)
        copy.PayEndTime = copy.PayEndTime.AddMinutes(30)
        Assert.True(copy <> shift)
    End Sub

    <Fact>
    Public Sub SettingCacheFallsBackToTheDefaultValue()
        Dim table As New DataTable
        table.Columns.Add("EntityID", GetType(Long))
        table.Columns.Add("SettingValue", GetType(String))
        ' The row with a DBNull EntityID holds the default "0". Entity 42 has its own row with
        ' "1".
        table.Rows.Add(DBNull.Value, "0")
        table.Rows.Add(42L, "1")
        Dim cache = ConfigurationSettingCacheFactory.Create(ConfigurationEnum.TaxFlow, table.CreateDataReader())
        Assert.Equal("1", cache.GetValue(42))
        ' Entity 7 has no row of its own, so GetValue falls back to the DBNull row's "0".
        Assert.Equal("0", cache.GetValue(7))
    End Sub

End Class
