Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces

' Jobs of the system services (entities, periods, days, users, notifications) on the db/ procedures.
Public Class SystemJobTests

    ''' <summary>
    ''' Seeds three weeks of fiscal year 2031, inserted out of period order, with the first week
    ''' starting in the prior calendar year. The lookups below therefore cannot rely on insertion
    ''' order or on the calendar year.
    ''' </summary>
    Private Shared Sub SeedFiscalYear2031()
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2031'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt, MonthPeriodNo) VALUES ('2031', 2, '2031-01-06', '2031-01-12', 1), ('2031', 1, '2030-12-30', '2031-01-05', 1), ('2031', 3, '2031-01-13', '2031-01-19', 1)")
    End Sub

    <Fact>
    Public Sub WeekOfAFiscalYearGivesItsStartAndEnd()
        SeedFiscalYear2031()
        ' Period 2 gives its own begin and end dates as a range.
        Dim range = IoC.Resolve(Of IPeriodDetailService)().GetStartEndByFiscalYearPeriodNo("2031", 2)
        Assert.Equal({#1/6/2031#, #1/12/2031#}, {range.Start, range.End})
        ' A period that was not seeded gives Nothing.
        Assert.Null(PeriodDetailService.GetStartEndByFiscalYearPeriodNo("2031", 9))
    End Sub

    <Fact>
    Public Sub FiscalYearSpansItsFirstToItsLastWeek()
        SeedFiscalYear2031()
        Dim start, [end] As Date
        ' The year runs from the earliest begin, period 1's, to the latest end, period 3's, even
        ' though period 1 was inserted second.
        PeriodDetailService.GetMinMaxDateByFiscalYear("2031", start, [end])
        Assert.Equal({#12/30/2030#, #1/19/2031#}, {start, [end]})
    End Sub

    Private Shared Sub SeedTradingDays()
        ' Three trading days of entity 100 are seeded. The first two open at six and the third at
        ' seven, and each closes at 5:59 on the next calendar day, so early-morning times belong
        ' to the day that opened before them.
        Sql("DELETE FROM MXDay WHERE EntityID = 100; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, DayType) VALUES (100, '2026-12-14 06:00', '2026-12-15 05:59', '2026-12-14', 0), (100, '2026-12-15 06:00', '2026-12-16 05:59', '2026-12-15', 0), (100, '2026-12-16 07:00', '2026-12-17 05:59', '2026-12-16', 0)")
    End Sub

    <Fact>
    Public Sub TradingTimeAfterMidnightBelongsToTheDayBefore()
        SeedTradingDays()
        ' Two in the morning lies inside the window opened the previous morning, so the calendar
        ' day is the day before. Seven in the morning is after that day's opening at six, so it is
        ' the same day.
        Assert.Equal(#12/14/2026#, MXDayService.GetCalendarDayForTradingTime(100, #12/15/2026 2:00:00 AM#))
        Assert.Equal(#12/15/2026#, MXDayService.GetCalendarDayForTradingTime(100, #12/15/2026 7:00:00 AM#))
    End Sub

    <Fact>
    Public Sub TradingDaysSpanFromTheFirstOpenToTheLastClose()
        SeedTradingDays()
        Dim range = MXDayService.GetOpenCloseTimeForTradingDateRange(100, #12/15/2026#, #12/16/2026#)
        ' The range over the second and third calendar days starts at the second day's opening and
        ' ends at the third day's close, on the morning after it.
        Assert.Equal({#12/15/2026 6:00:00 AM#, #12/17/2026 5:59:00 AM#}, {range.Start, range.End})
    End Sub

    <Fact>
    Public Sub DayRuleOfTheEntityElseTheDefaultDailyRule()
        ' Only entity 100 has a stored rule; entity 101 has none.
        Sql("DELETE FROM MXDayRules WHERE EntityID IN (100, 101); INSERT INTO MXDayRules (EntityID, Type, StartTime, EndTime, CalendarDayRule, PriorDaysToFix) VALUES (100, 0, '2026-01-01 06:00', '2026-01-02 05:59', 4, 3)")
        Dim rules = IoC.Resolve(Of IMxDayRulesService)()
        Dim own = rules.GetRuleByEntityID(100)
        ' The stored type 0 is read as AutoDay, while entity 101, having no row, gets a rule of
        ' type Daily.
        Assert.Equal({MxDayRule.RuleType.AutoDay, MxDayRule.RuleType.Daily}, {own.Type, rules.GetRuleByEntityID(101).Type})
        Assert.Equal(MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByStartTime, own.CalendarDayRule)
        ' IsNew is False for the stored rule and True for the default built for entity 101.
        Assert.Equal({False, True}, {own.IsNew, rules.GetRuleByEntityID(101).IsNew})
    End Sub

    ''' <summary>
    ''' MailsAfter empties the mail directory, runs the seed SQL, then calls send and requires it to
    ''' return True. It returns the text of every file written, one per mail sent.
    ''' </summary>
    Private Shared Function MailsAfter(ByVal seed As String, ByVal send As Func(Of Boolean)) As List(Of String)
        Dim mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory
        Array.ForEach(IO.Directory.GetFiles(mails), AddressOf IO.File.Delete)
        Sql(seed)
        Assert.True(send())
        Return IO.Directory.GetFiles(mails).Select(AddressOf IO.File.ReadAllText).ToList()
    End Function

    <Fact>
    Public Sub TaskNotificationGoesToHeadOfficeAndToTheEntityOnly()
        Dim type As Integer = AutoNotificationType.ForecastImportFailed
        ' Task 1000 has three recipients: one with no entity, one of entity 100 and one of entity
        ' 101. Sending for entity 100 is expected to mail the first two only, so the entity-less
        ' row counts for every entity and the other entity's row is skipped.
        Dim sent = MailsAfter($"DELETE FROM AutoNotification WHERE TaskNameID = 1000; INSERT INTO AutoNotification (NoticeType, EntityID, TaskNameID, EmailAddress) VALUES
             ({type}, NULL, 1000, 'office@example.com'), ({type}, 100, 1000, 'store100@example.com'), ({type}, 101, 1000, 'store101@example.com')",
             Function() AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(AutoNotificationType.ForecastImportFailed, 1000, "Import failed", "bad file", 0, 100))
        Assert.Equal(2, sent.Count)
        Assert.Contains(sent, Function(m) m.Contains("office@example.com"))
        Assert.Contains(sent, Function(m) m.Contains("store100@example.com"))
    End Sub

    <Fact>
    Public Sub OrderNotificationGoesToTheVendorAndTheEntity()
        Dim type As Integer = AutoNotificationType.OrderNotConfirmed
        ' Each row names either an entity or a vendor. Sending for entity 100 and vendor 1000 is
        ' expected to mail exactly those two, skipping the other entity and the other vendor.
        Dim sent = MailsAfter($"DELETE FROM AutoNotification WHERE NoticeType = {type}; INSERT INTO AutoNotification (NoticeType, EntityID, VendorID, EmailAddress) VALUES
             ({type}, 100, NULL, 'store100@example.com'), ({type}, NULL, 1000, 'vendor1000@example.com'), ({type}, 101, NULL, 'store101@example.com'), ({type}, NULL, 1001, 'vendor1001@example.com')",
             Function() AutoNotificationService.SendAutoNotificationByNoticeTypeAndEntityOrVendor(AutoNotificationType.OrderNotConfirmed, "Order 5", "attached", 0, 100, 1000))
        Assert.Equal(2, sent.Count)
        Assert.Contains(sent, Function(m) m.Contains("vendor1000@example.com"))
        Assert.Contains(sent, Function(m) m.Contains("store100@example.com"))
    End Sub

    <Fact>
    Public Sub UserIsReadByIdWithFullName()
        Sql("REPLACE INTO Users (UserID, UserName, FirstName, LastName, EntityID, EmployeeID) VALUES (1000, 'ann', 'Ann', 'Admin', 100, 1001)")
        Dim user = UserService.GetByUserID_Reader(1000)
        ' FullName joins the first and last names with a space.
        Assert.Equal({"ann", "Ann Admin"}, {user.UserName, user.FullName})
        Assert.Equal(1001L, user.EmployeeID)
    End Sub

    <Fact>
    Public Sub EmployeeImportFindsTheSameNamedUserOfItsEntity()
        Sql("REPLACE INTO Users (UserID, UserName, FirstName, LastName, EntityID) VALUES (1002, 'bo', 'Bo', 'Baker', 101)")
        Dim users = IoC.Resolve(Of IUserDetailService)()
        ' import builds an EmployeeImport whose names differ in case from the stored user's: the
        ' first name is upper case and the last lower case.
        Dim import = Function(entityId As Long, userId As Long) New EmployeeImport(New Hashtable) With {.FirstName = "BO", .LastName = "baker", .EntityID = entityId, .UserID = userId}
        ' A same-named user is found in its own entity. It is not found from another entity, and
        ' not when the import carries that user's own id.
        Assert.Equal({True, False, False}, {users.DoesUserExistForImport(import(101, Long.MinValue)), users.DoesUserExistForImport(import(100, Long.MinValue)), users.DoesUserExistForImport(import(101, 1002))})
    End Sub

    <Fact>
    Public Sub EmployeeImportRefusesAPasswordThatBreaksTheProvidersRules()
        ' passwordErrors validates a record that differs only in its password, and returns just
        ' the texts of its password errors.
        Dim passwordErrors = Function(password As String)
                                 Dim record As New EmployeeImport(New Hashtable) With {.RecordNumber = 1, .EmployeeNumber = "E1830", .PersonID = 1830, .EntityID = 101, .UserName = "emp.zqp", .Password = password}
                                 Call New EmployeeImportValidator().Validate(record)
                                 Return record.ValidationErrors.Where(Function(e) e.Text.Contains("Invalid password")).Select(Function(e) e.Text).ToArray()
                             End Function
        ' A password without any non-alphanumeric character is refused with this message. One that
        ' has such a character passes with no password error.
        Assert.Equal({"Import Record #1: Invalid password provided for employee number E1830. Passwords must contain at least 1 non-alphanumeric characters."}, passwordErrors("longenough1"))
        Assert.Empty(passwordErrors("Good#2026"))
    End Sub

    <Fact>
    Public Sub EmployeeNumberIsTakenOnlyByAnotherUserOnceZeroPadded()
        Sql("REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (1003, 'cy', 100, 1004, '000042')")
        Dim users = IoC.Resolve(Of IUserDetailService)()
        ' The stored number 000042 is found for 42 padded to six digits, but not when 1003, the
        ' user who holds it, is the one excluded.
        Assert.Equal({True, False}, {users.CheckEmployeeNumberExists("42", 0, 6, 101), users.CheckEmployeeNumberExists("42", 1003, 6, 101)})
        ' The employee id is found only in the entity of the user holding the number; another
        ' entity gives 0.
        Assert.Equal({1004L, 0L}, {UserService.GetEmployeeIDByEmployeeNumber("000042", 100), UserService.GetEmployeeIDByEmployeeNumber("000042", 101)})
    End Sub

    <Fact>
    Public Sub ImportedEmployeeGetsTheFirstFreeUserName()
        Sql("DELETE FROM Users WHERE UserName LIKE 'dandunn%'; INSERT INTO Users (UserID, UserName) VALUES (1005, 'dandunn'), (1006, 'dandunn1')")
        ' The first and last names are lower-cased and joined without the hyphen. Since dandunn
        ' and dandunn1 are taken, the first free name is dandunn2.
        Assert.Equal("dandunn2", UserService.GetUniqueUserName("Dan", "Dunn-", 5, 100))
    End Sub

    <Fact>
    Public Sub EntityIsReadOnTheCallersTransaction()
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber, EntityTypeID, OwnerEntityID) VALUES (100, 'Harbour Street', 'S100', 2, 150)")
        ' The entity is read on a transaction the test opens and commits itself before the values
        ' are checked.
        Dim transaction = DataUtility.BeginTransaction()
        Dim entity = EntityService.GetEntityByEntityID(100, transaction, True)
        DataUtility.CommitTransaction(transaction)
        Assert.Equal({"Harbour Street", "S100"}, {entity.Entity, entity.StoreNumber})
        Assert.Equal(150L, entity.OwnerEntityID)
    End Sub

    <Fact>
    Public Sub EntitiesUnderAnAreaAreFoundAtEveryLevel()
        Sql("REPLACE INTO Entity (EntityID, OwnerEntityID) VALUES (150, NULL), (151, 150), (152, 151), (153, 152), (154, NULL)")
        ' Entity 151 and all entities below it at any depth are returned, but not its owner 150 or
        ' the unrelated 154.
        Assert.Equal({151L, 152L, 153L}, IoC.Resolve(Of IEntityService)().GetEntitysByEntityID(151))
    End Sub

    <Fact>
    Public Sub CurrencyLabelTakesTheSymbolsOfTheEntitysCurrency()
        Sql("REPLACE INTO Currency (CurrencyID, CurrencyCode, Symbol, MinorSymbol) VALUES (1000, 'ISK', 'kr', 'aur'); REPLACE INTO Entity (EntityID, CurrencyID) VALUES (102, 1000)")
        ' The dollar sign is replaced by the entity currency's symbol, and the underscore by its
        ' minor symbol.
        Assert.Equal("kr5 or 50aur", LocalisationService.FormatCurrencyLabel("$5 or 50_", 102L))
        ' Deleting the setting and clearing its cached value makes the date formatting below read
        ' the setting afresh from the table.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(ConfigurationEnum.ReversedMonthCultures)}")
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.ReversedMonthCultures)
        ' Both cultures are saved and restored in Finally, so the en-GB culture set here does not
        ' leak into later tests on the thread.
        Dim before = {Threading.Thread.CurrentThread.CurrentCulture, Threading.Thread.CurrentThread.CurrentUICulture}
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-GB")
        Try
            Assert.Equal("06-Jan-2031", LocalisationService.GetLocalisedDateText(#1/6/2031#)) ' no reversed-month cultures set
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = before(0)
            Threading.Thread.CurrentThread.CurrentUICulture = before(1)
        End Try
    End Sub

    <Fact>
    Public Sub SalesItemCharacteristicsAreReplacedByTheNewSet()
        Sql("DELETE FROM SalesItemCharacteristic WHERE SalesItemID = 1000; INSERT INTO SalesItemCharacteristic VALUES (1000, 1), (1000, 2)")
        ' The new set replaces the old one: value 1 goes, and the repeated 3 is stored only once,
        ' leaving 2 and 3.
        BaseSystem.Characteristics.CharacteristicService.UpdateSalesItemCharacteristics(1000, New List(Of Integer) From {3, 2, 3})
        Assert.Equal("2,3", Sql("SELECT GROUP_CONCAT(CharacteristicValueID ORDER BY CharacteristicValueID) FROM SalesItemCharacteristic WHERE SalesItemID = 1000"))
    End Sub

    <Fact>
    Public Sub OrderLinesTakeTheSortTheStoreSavedForTheVendor()
        ' Stores a sort choice on the SortOrder column for vendor 1000 and entity 100.
        Sql("REPLACE INTO SortOrder VALUES (1000, 100, " & CInt(SortOrderList.SortColumn.SortOrder) & ", 1)")
        Dim table As New DataTable
        table.Columns.Add("Description", GetType(String))
        table.Columns.Add("SortOrder", GetType(Integer))
        table.Rows.Add("Milk", 2)
        table.Rows.Add("Bread", 3)
        table.Rows.Add("Eggs", 1)
        Dim lines As New UnProcessedOrderDetailList(table.CreateDataReader())
        SortOrderService.SortEntityBaseList(lines, 1000, 100)
        ' The lines end up in descending order of their SortOrder values, 3, 2, 1, not in the
        ' order they were added.
        Assert.Equal({"Bread", "Milk", "Eggs"}, lines.Select(Function(l) l.Items("Description")))
    End Sub

End Class
