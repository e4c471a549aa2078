Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of users and security: look-ups, group membership, group maps, entity access, auto-logon, payroll passwords and
' persisted session values; seeded ids: entities 11000-11999, others 110000-119999.
Public Class SecurityJobTests

    ''' <summary>
    ''' Exercises the user and security services against seeded database rows: each test first runs
    ''' SQL through Sql to put known rows in place, then calls a service and checks its result or
    ''' reads rows back with Sql. Services are reached either through IoC.Resolve or through shared
    ''' members, and both kinds work on the same tables. The User statement is a REPLACE, so it can
    ''' be prefixed to other seed batches and rerun without a duplicate-key failure. Audit checks
    ''' compare a count taken before and after the call, because audit rows from earlier runs stay
    ''' in the table.
    ''' </summary>
    Private Const User As String = "REPLACE INTO Users (UserID, UserName, FirstName, LastName, EntityID, EmployeeID, Email) VALUES (110001, 'users.ann', 'Ann', 'Leeuser', 11020, 110001, 'ann@example.com');"

    <Fact>
    Public Sub UserIsFoundByNameAndIdAndAnAppUserByName()
        Sql(User & "REPLACE INTO AppUser (AppUserID, UserName, DisplayName) VALUES (110001, 'users.portal', 'Portal User')")
        Dim users = IoC.Resolve(Of IUserService)()
        Assert.Equal(110001L, users.GetByUserName("users.ann").UserID)
        Assert.Equal("users.ann", users.GetByUserID_Reader(110001).UserName)
        ' The second argument is not what comes back here, because the seeded user has an email of
        ' its own.
        Assert.Equal({"users.ann", "ann@example.com"}, {UserService.GetByFullName("Ann Leeuser").UserName, UserService.GetEmailByUserID(110001, "none@example.com")})
        ' The portal look-up returns a DataSet, so the name is read from the first row of its
        ' first table.
        Assert.Equal("Portal User", ReportPortalService.GetAppUserByName("users.portal").Tables(0).Rows(0)("DisplayName"))
    End Sub

    <Fact>
    Public Sub UnknownUserNameFindsNoUser()
        ' An unknown name yields Nothing rather than an exception.
        Assert.Null(IoC.Resolve(Of IUserService)().GetByUserName("users.nobody"))
    End Sub

    <Fact>
    Public Sub UserJoinsAndLeavesASecurityGroupWithAnAuditEach()
        ' Group is back-quoted because GROUP is a reserved word in MySQL. Old memberships are
        ' deleted so the Insert below is the user's only group and row 0 of ListByUserID is that
        ' group. The EntityUser link to 11020, with IsFranchisee TRUE on the group, is what lets
        ' the franchisee look-up by entity find this user.
        Sql(User & "REPLACE INTO `Group` (GroupID, GroupName, IsFranchisee) VALUES (110001, 'Users Franchisees', TRUE); DELETE FROM GroupUser WHERE UserID = 110001;" &
            "DELETE FROM EntityUser WHERE UserID = 110001; INSERT INTO EntityUser (EntityID, UserID) VALUES (11020, 110001)")
        Const Audits As String = "SELECT COUNT(*) FROM Audit WHERE AuditDetails LIKE '%Users Franchisees%' AND AuditTitle LIKE 'Security Group %'"
        ' Audit rows are never cleared, so only the change from this count is checked.
        Dim before = CLng(Sql(Audits))
        Assert.Equal(1, GroupUserService.Insert(110001, 110001))
        Assert.Equal(110001L, CLng(GroupUserService.ListByUserID(110001).Tables(0).Rows(0)("GroupID")))
        Assert.Equal({110001L}, IoC.Resolve(Of IGroupUserService)().GetUsersInFranchiseeGroupByEntityID(11020).Select(Function(e) e.UserID))
        ' Insert is only checked for the value 1, so the new membership's id is read back from the
        ' table before deleting it.
        Dim groupUserID = CLng(Sql("SELECT GroupUserID FROM GroupUser WHERE UserID = 110001"))
        Assert.Equal(1, GroupUserService.Delete(groupUserID))
        Assert.Null(GroupUserService.ListByUserID(110001).Tables(0).Rows.Cast(Of DataRow).FirstOrDefault())
        ' Two more audits are expected: one for joining the group and one for leaving it.
        Assert.Equal(before + 2, CLng(Sql(Audits)))
    End Sub

    <Fact>
    Public Sub DeletingAnUnknownGroupMembershipChangesNothing()
        Const Audits As String = "SELECT COUNT(*) FROM Audit WHERE AuditTitle = 'Security Group Deleted'"
        Dim before = CLng(Sql(Audits))
        ' No membership is seeded with id 119999, so the result may be zero or negative but must
        ' not report a deleted row.
        Assert.True(GroupUserService.Delete(119999) <= 0)
        Assert.Equal(before, CLng(Sql(Audits)))
    End Sub

    <Fact>
    Public Sub GroupMapsOfACategoryAndTheirTaskAndTheCategories()
        Sql("REPLACE INTO SecurityCategory (SecurityCategoryID, SecurityCategory, SortOrder) VALUES (110001, 'Users Category', 0);" &
            "DELETE FROM GroupMap WHERE SecurityCategoryID = 110001; INSERT INTO GroupMap (GroupMapID, SecurityCategoryID, MapField, MapBit, Description, ProprietaryKey) VALUES " &
            "(110001, 110001, 2, 4, 'Users map', NULL), (110002, 110001, 2, 8, 'Other vendor map', 'users-other-key')")
        Dim maps = GroupMapService.GroupMap_SelectByCategory(110001).Tables(0)
        ' Only the map without a ProprietaryKey is listed for the category.
        Assert.Equal({"Users map"}, maps.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Description"))))
        ' The expected task value is fixed for the seeded map id.
        Assert.Equal(68L, CLng(GroupMapService.ConvertGroupMapToTask(110001L)))
        Assert.Contains("Users Category", SecurityCategoryService.SecurityCatgeory_SelectAll().Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("SecurityCategory"))))
    End Sub

    <Fact>
    Public Sub EntityAccessIsAddedAndTemporaryAccessGrantedThenTakenAway()
        ' Clearing the user's entity rows makes the id lists below exact.
        Sql("DELETE FROM EntityUser WHERE UserID = 110002")
        ' Two ids in the comma-separated list give two added rows.
        Assert.Equal(2, EntityUserService.AddEntityUserList("11021,11022", 110002, False))
        Assert.Equal(1, EntityUserService.GrantTemporaryAccess(110002, 11023))
        ' The temporary entity is listed alongside the two lasting ones, in entity-id order.
        Assert.Equal({11021L, 11022L, 11023L}, EntityUserService.GetEntityUsers_ByUserID(110002).Select(Function(e) e.EntityID))
        ' Only the temporary row is removed; the two entities added from the list remain.
        Assert.Equal(1, EntityUserService.DeleteTemporaryAccess(110002))
        Assert.Equal({11021L, 11022L}, EntityUserService.GetEntityUsers_ByUserID(110002).Select(Function(e) e.EntityID))
    End Sub

    <Fact>
    Public Sub AutoLogonTokenIsIssuedAndRedeemedOnce()
        ' A fresh Guid each run means no earlier token can match.
        Dim token = Guid.NewGuid()
        Assert.Equal(1, AutoLogonService.Insert(token, "users.ann"))
        Assert.Equal("users.ann", AutoLogonService.Retrieve(token))
        ' The second redeem finds nothing, so a token works only once.
        Assert.Null(AutoLogonService.Retrieve(token))
    End Sub

    <Fact>
    Public Sub IntegralAdminGetsANewPayrollPassword()
        Dim authorization = IntegralService.AuthorizeUser()
        Assert.Equal(15, authorization.employeePassword.Length)
        ' The returned password must match the one stored for the Admin employee under the DEFAULT
        ' company, division and department.
        Assert.Equal(authorization.employeePassword, Sql("SELECT EmployeePassword FROM PayrollEmployeesPassword WHERE CompanyID = 'DEFAULT' AND DivisionID = 'DEFAULT' AND DepartmentID = 'DEFAULT' AND EmployeeID = 'Admin'"))
    End Sub

    <Fact>
    Public Sub SessionValuesAreSavedPerUserAndKey()
        Sql("DELETE FROM SessionPersistence WHERE UserID = 110003")
        SessionPersistenceService.SaveForUser(110003, "grid.columns", "a,b")
        ' Saving the same key again replaces the earlier value rather than adding a second row.
        SessionPersistenceService.SaveForUser(110003, "grid.columns", "a,b,c")
        SessionPersistenceService.SaveForUser(110003, "report.store", "11020")
        ' There is one entry per key, in key order, and the grid key carries its latest value.
        Assert.Equal({"grid.columns=a,b,c", "report.store=11020"}, SessionPersistenceService.GetForUser(110003).Select(Function(p) $"{p.PersistenceKey}={p.PersistenceValue}"))
        Assert.Equal("a,b,c", Sql("SELECT PersistenceValue FROM SessionPersistence WHERE UserID = 110003 AND PersistenceKey = 'grid.columns'"))
    End Sub

End Class
