Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BusinessIntelligence.Filter
Imports Brinofen.Services.BusinessIntelligence.Filter

' Reports, each through the program's own entry; rows seeded here
' (entity ids 23000-23999, other ids 230000-239999).
Public Class ReportJobTests

    <Fact>
    Public Sub FormulaIsStoredChangedListedForItsTypeAndEntityAndDeleted()
        ' The earlier rows for this entity are deleted first so the test can run again, and so the
        ' single-row assertions below see only what this test inserts.
        Sql("DELETE FROM Formula WHERE EntityID = 23001")
        Assert.Equal(1, FormulaService.Insert(23001, "Margin", "Sales - Cost", "T230001"))
        ' Insert reports a count of affected rows rather than the new key, so the id is looked up
        ' by entity and name before Update, SelectFormula and Delete can use it.
        Dim formulaId = CInt(Sql("SELECT FormulaID FROM Formula WHERE EntityID = 23001 AND FormulaName = 'Margin'"))
        Assert.Equal(1, FormulaService.Update(formulaId, 23001, "Margin %", "(Sales - Cost) / Sales", "T230001"))
        Dim listed = FormulaService.ListAll("T230001", 23001)
        ' Single shows that Update changed the existing row in place rather than adding a second
        ' formula under the new name.
        Assert.Equal("Margin % (Sales - Cost) / Sales", listed.Select(Function(f) $"{f.FormulaName} {f.Formula}").Single())
        Assert.Equal("Margin %", FormulaService.SelectFormula(formulaId).Single().FormulaName)
        ' The same entity listed under a different first argument returns nothing, so ListAll
        ' filters on both values.
        Assert.Empty(FormulaService.ListAll("T230002", 23001))
        Assert.Equal(1, FormulaService.Delete(formulaId))
        Assert.Empty(FormulaService.ListAll("T230001", 23001))
    End Sub

    <Fact>
    Public Sub FormulaNamingAnUnknownColumnDoesNotParse()
        ' Only Sales is declared, so any other column name in an expression counts as unknown.
        Dim fields = {New FieldInformation With {.Name = "Sales", .DataType = GetType(Decimal)}}
        Dim message As String = Nothing
        Assert.True(EvaluationService.TryParseExpression(fields, "Sales * 2", message))
        ' When parsing fails, the message is filled in and names the unknown column, as the next
        ' assertion checks.
        Assert.False(EvaluationService.TryParseExpression(fields, "Sales - Cost", message))
        Assert.Contains("Cost", message)
    End Sub

    <Fact>
    Public Sub FilterGroupIsSavedWithItsNestedConditionsReadBackInOrderAndResavedWithoutOldChildren()
        Sql("DELETE FROM FilterCondition WHERE FieldName IN ('F230010', 'F230011', 'F230012')")
        ' The inner group has Order 1 and the root's condition has Order 2, so the read-back puts
        ' the group first even though it was added second.
        Dim inner As New FilterGroup With {.JoinType = FilterGroupJoinType.Or, .Order = 1}
        inner.ChildElements.Add(New FilterCondition With {.FieldName = "F230011", .Value = "Bar", .Order = 1})
        Dim root As New FilterGroup With {.JoinType = FilterGroupJoinType.And}
        root.ChildElements.Add(New FilterCondition With {.FieldName = "F230010", .Value = "Cafe", .FilterOperator = 2, .Order = 2})
        root.ChildElements.Add(inner)
        ' SaveFilterGroup sets FilterGroupId on the root object it is given, which is why the id
        ' can be asserted right after the call.
        FilterService.SaveFilterGroup(root)
        Assert.True(root.FilterGroupId > 0)
        ' With the flag set to True, the read also returns the conditions inside the nested group,
        ' as the next lines check.
        Dim read = FilterService.GetFilterGroup(root.FilterGroupId, True)
        Dim children = read.ChildElements
        Assert.Equal(FilterGroupJoinType.Or, DirectCast(children(0), FilterGroup).JoinType)
        Assert.Equal("F230011 Bar", DirectCast(children(0), FilterGroup).ChildElements.Cast(Of FilterCondition).Select(Function(c) $"{c.FieldName} {c.Value}").Single())
        Assert.Equal("F230010 Cafe 2", DirectCast(children(1), FilterCondition).FieldName & " " & DirectCast(children(1), FilterCondition).Value & " " & DirectCast(children(1), FilterCondition).FilterOperator)
        ' Saving a new object with an existing id replaces that group's join type and children
        ' instead of creating another group.
        Dim again As New FilterGroup With {.FilterGroupId = root.FilterGroupId, .JoinType = FilterGroupJoinType.Or}
        again.ChildElements.Add(New FilterCondition With {.FieldName = "F230012", .Value = "Shop", .Order = 1})
        FilterService.SaveFilterGroup(again)
        read = FilterService.GetFilterGroup(root.FilterGroupId, True)
        Assert.Equal(FilterGroupJoinType.Or, read.JoinType)
        Assert.Equal("F230012", read.ChildElements.Cast(Of FilterCondition).Single().FieldName)
        ' The old conditions are deleted from the table, not just unlinked. COUNT comes back as a
        ' Long, so the expected value is 0L.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM FilterCondition WHERE FieldName IN ('F230010', 'F230011')"))
    End Sub

    <Fact>
    Public Sub UnknownFilterGroupIsNothing()
        ' An id with no saved group gives Nothing rather than an exception.
        Assert.Null(FilterService.GetFilterGroup(239999, True))
    End Sub

    <Fact>
    Public Sub ReportsAreListedByGroupAndForAUserAtAnEntityOnceTheUsersGroupIsGivenAccess()
        ' The seed makes one active, schedulable report, one inactive report and one report that
        ' cannot be scheduled, all in group 230024, and places user 230023 in security group
        ' 230025 at entity 23020.
        Sql("DELETE FROM Report WHERE ReportID IN (230020, 230021, 230022); DELETE FROM ReportSecurity WHERE ReportID IN (230020, 230021, 230022);
             DELETE FROM GroupUser WHERE UserID = 230023; DELETE FROM EntityUser WHERE UserID = 230023;
             INSERT INTO Report (ReportID, ReportName, ReportGroupID, Audience, Active, CanBeScheduled) VALUES
               (230020, 'Sales 230020', 230024, 1, TRUE, TRUE), (230021, 'Old 230021', 230024, 1, FALSE, TRUE), (230022, 'Labour 230022', 230024, 1, TRUE, FALSE);
             INSERT INTO GroupUser (UserID, GroupID) VALUES (230023, 230025); INSERT INTO EntityUser (EntityID, UserID) VALUES (23020, 230023)")
        ' No rows are listed until ReportSecurity grants the user's group access, so access comes
        ' only through those rows.
        Assert.Empty(ReportService.ListReportsByGroup(230024, 1, False, False, 230023).Tables(0).Rows)
        For Each reportId In {230020L, 230021L, 230022L}
            Assert.Equal(1, ReportSecurityService.Update(reportId, 230025, 1))
        Next
        Dim names = Function(ds As DataSet) String.Join(", ", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("ReportName")))
        ' With both flags False, all three reports are listed, sorted by name, including the
        ' inactive one and the one that cannot be scheduled.
        Assert.Equal("Labour 230022, Old 230021, Sales 230020", names(ReportService.ListReportsByGroup(230024, 1, False, False, 230023)))
        ' With both flags True, the inactive report and the one that cannot be scheduled are left
        ' out.
        Assert.Equal("Sales 230020", names(ReportService.ListReportsByGroup(230024, 1, True, True, 230023)))
        ReportSecurityService.Update(230022, 230025, 0)
        ' Labour's grant is now 0 and Old is inactive, so only Sales is expected at the user's
        ' entity.
        Assert.Equal("Sales 230020", ReportUserService.GetReportsByUserAndEntity(23020, 230023).Single().ReportName)
        ' The user has no EntityUser row for entity 23021, so nothing is listed there.
        Assert.Empty(ReportUserService.GetReportsByUserAndEntity(23021, 230023))
        ' Withdrawing access keeps the security row and sets Active to 0 instead of deleting it.
        Assert.Equal("230025 0", ReportSecurityService.GetByReportId(230022).Select(Function(s) $"{s.GroupID} {s.Active}").Single())
    End Sub

    <Fact>
    Public Sub TransferReportListsTheTransfersLinesWithItsStores()
        Sql("DELETE FROM TransactionTransferDetail WHERE TransactionTransferID = 230030; DELETE FROM TransactionTransfer WHERE TransactionTransferID = 230030;
             DELETE FROM Item WHERE ItemID IN (230031, 230032);
             INSERT INTO Item (ItemID, ItemCode, Description, InventoryUnit) VALUES (230031, 'I230031', 'Milk', 'L'), (230032, 'I230032', 'Cups', 'Each');
             INSERT INTO TransactionTransfer (TransactionTransferID, FromEntityID, ToEntityID, Status, TransferDate, TransferedBy, Comment) VALUES (230030, 23030, 23031, 1, '2026-12-10', 'Ann', 'Short on milk');
             INSERT INTO TransactionTransferDetail (TransactionTransferID, ItemID, TransferQty, TransferCost, Code, Description) VALUES (230030, 230031, 4, 6, 'I230031', 'Milk'), (230030, 230032, 50, 2.5, 'I230032', 'Cups')")
        Dim header = Inventory.Transfers.ReportingService.GetTranscationTransferData(230030).First()
        Assert.Equal("23030 23031 Ann Short on milk 2026-12-10", $"{header.TransferFromEntityID} {header.TransferToEntityID} {header.TransferedBy} {header.Comment} {header.TransferDate:yyyy-MM-dd}")
        Dim lines = Inventory.Transfers.ReportingService.GetTranscationTransferDetailData(230030)
        ' Quantity 4 prints as "4" because of the 0.## format, and cost 6 comes back as "6.0000",
        ' so costs are read with four decimal places. BaseUnit matches each Item's InventoryUnit,
        ' since the detail rows store no unit.
        Assert.Equal({"230031 4 6.0000 L", "230032 50 2.5000 Each"}, lines.Select(Function(l) $"{l.ItemID} {l.TransferQty:0.##} {l.TransferCost} {l.BaseUnit}"))
    End Sub

    <Fact>
    Public Sub ReportNotesAreStoredAndTheirNotesAndFlagsChanged()
        Sql("DELETE FROM ReportNotes WHERE ReportID = 230040")
        Assert.Equal(1, ReportNotesService.Insert(230040, "Weekly sales", "Run on Mondays", True, False, "PDF"))
        ' This call replaces the notes, both flags and the format, but leaves the title as
        ' inserted.
        Assert.Equal(1, ReportNotesService.UpdateActiveAndNotes(230040, "Run on Tuesdays", False, True, "Excel"))
        Dim row = ReportNotesService.GetByReportId(230040)
        ' The boolean flags read back from the row print as 0 and 1, not as True and False.
        Assert.Equal("Weekly sales Run on Tuesdays 0 1 Excel", $"{row("Title")} {row("Notes")} {row("Active")} {row("SecurityGroupOverride")} {row("DefaultReportFormat")}")
    End Sub

    <Fact>
    Public Sub UnknownReportHasNoNotes()
        ' A report with no notes row gives Nothing, not an empty row.
        Assert.Null(ReportNotesService.GetByReportId(239999))
    End Sub

    <Fact>
    Public Sub ExportAccessIsGivenToGroupsAndWithdrawn()
        ' Group is quoted with backticks because GROUP is a reserved word in SQL.
        Sql("DELETE FROM ExportSecurity WHERE ExportID = 230050; DELETE FROM `Group` WHERE GroupID IN (230051, 230052);
             INSERT INTO `Group` (GroupID, GroupName) VALUES (230051, 'Managers 230051'), (230052, 'Crew 230052')")
        ExportSecurityService.Update(230050, 230051, 1)
        ExportSecurityService.Update(230050, 230052, 1)
        ' A second Update for the same export and group changes that group's existing row rather
        ' than adding a new one, so each group appears exactly once below.
        ExportSecurityService.Update(230050, 230052, 0)
        Assert.Equal({"Managers 230051 1", "Crew 230052 0"}, ExportSecurityService.GetByExportId(230050).Rows.Cast(Of DataRow).Select(Function(r) $"{r("GroupName")} {r("Active")}"))
    End Sub

End Class
