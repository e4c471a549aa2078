' Service layer for payroll employee records. Each shared method forwards its arguments to a
' matching query in PayrollEmployeesData and turns the outcome into a simple return value. Every
' data call is guarded the same way: exceptions go to the Enterprise Library "Service Policy", and
' the original exception is rethrown only when the policy asks for it. Otherwise the method
' carries on with its default result of -1, 0 or Nothing. Employee inserts, name changes and
' short-name changes then write an AuditLogService entry for the given user, or for "Unknown".
' Methods that take an optional SqlTransaction pass it to the data layer, so a caller can group
' several changes.
Imports Brinofen.Data.PayrollEmployeesData
Imports System.Messaging
Imports Brinofen.Services.Interfaces

Public Class PayrollEmployeesService


#Region " Methods "

    ''' <summary>
    ''' Inserts an employee and returns the new system ID. It returns 0 when nothing was inserted or
    ''' when a swallowed exception left the default. employeeNumber is ByRef so the caller can
    ''' receive the generated number.
    ''' </summary>
    Public Shared Function InsertEmployee(ByVal entityID As Long, _
                        ByVal firstName As String, ByVal middleName As String, _
                        ByVal lastName As String, ByVal address1 As String, ByVal address2 As String, _
                        ByVal phone As String, ByVal fax As String, ByVal email As String, _
                        ByVal city As String, ByVal state As String, ByVal postCode As String, _
                        ByVal country As String, ByVal hireDate As Date, ByVal birthday As Date, _
                        ByRef employeeNumber As String, _
                        ByVal isSalary As Boolean, _
                        Optional ByVal useSysIdForEmployeeId As Boolean = False, _
                        Optional ByVal currentUser As Brinofen.BusinessObjects.BusinessUser = Nothing, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Long

        Dim OKToExit As Boolean
        Dim recAffected As Integer = -1
        ' Starts at 0 and is passed to the data call, and its final value is what the method
        ' returns, so a failed call yields 0.
        Dim employeeID As Long = 0
        Dim bodtl As String

        Try
            recAffected = qryRENVATECPayrollEmployees_Insert(entityID, _
                        firstName, middleName, lastName, address1, address2, _
                        phone, fax, email, city, state, postCode, country, _
                        hireDate, birthday, employeeNumber, isSalary, useSysIdForEmployeeId, employeeID, transaction)
            ' When the system ID doubles as the employee number, the caller's employeeNumber is
            ' overwritten with its text, for example ID 1042 gives "1042". This happens before
            ' auditing, so the audit details show the replaced value.
            If useSysIdForEmployeeId Then
                employeeNumber = employeeID.ToString()
            End If
        Catch ex As Exception

            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace. When it returns False, recAffected stays
            ' -1 and the audit step below is skipped.
            OKToExit = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try

        'Insert Employee
        If recAffected > 0 Then

            ' Audit entries still need a name, so a missing currentUser is recorded as "Unknown"
            ' in both fields.
            Dim userName As String = "Unknown"
            Dim fullName As String = "Unknown"
            If Not currentUser Is Nothing Then
                userName = currentUser.UserName
                fullName = currentUser.FullName
            End If

            ' The name list and the value list are given in the same order, so adding a field to
            ' the audit text means changing both together.
            bodtl = RENVATEC.Utilities.General.BuildKeyValueString("entityID, firstName, middleName, lastName, address1, address2, " & _
                                                "phone, fax, email, city, state, postCode, country, " & _
                                                "hireDate, birthday, employeeNumber, employeeID", _
                                                entityID, firstName, middleName, lastName, address1, address2, _
                                                phone, fax, email, city, state, postCode, country, _
                                                hireDate, birthday, employeeNumber, employeeID)

            ' The audit row records recAffected as its count and is written only after a
            ' successful insert.
            AuditLogService.Insert(DateTime.Now, "InsertPayrollEmployee", "Insert Employee", "Details: " & bodtl.ToString(), recAffected, 0, userName, fullName, "", "", AuditLogService.Severity.Information)

        End If

        Return employeeID

    End Function

    ''' <summary>
    ''' Returns the DataSet for one system employee ID, or Nothing when ServicesUtility.DataSetValid
    ''' rejects the result, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function ListByEmployeeID(ByVal employeeID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryRENVATECPayrollEmployees_ListBySystemID(employeeID)
        Catch ex As Exception
                Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
                If OKToExit Then Throw


        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Reads only the first row. With no matching row, or after a swallowed exception, the result
    ''' is Nothing. Using disposes the reader on every path, including when the PayrollEmployee
    ''' constructor throws.
    ''' </summary>
    Public Shared Function GetPayrollEmployeeBySystemEmployeeID(ByVal systemEmployeeID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.PayrollEmployee
        Dim payrollEmployee As BusinessObjects.PayrollEmployee = Nothing

        Try
            Using dr As IDataReader = Brinofen.Data.PayrollEmployeesData.qryRENVATECPayrollEmployees_ListBySystemID_Reader(systemEmployeeID, transaction)
                If dr.Read() Then
                    payrollEmployee = New BusinessObjects.PayrollEmployee(dr, True)
                End If
            End Using
        Catch ex As Exception
            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw
        End Try

        Return payrollEmployee

    End Function

    ''' <summary>
    ''' Writes the edited DataSet back for the given system ID and returns the affected row count,
    ''' or -1 if the policy swallowed an exception. Unlike the name updates, it writes no audit
    ''' entry.
    ''' </summary>
    Public Shared Function UpdateByEmployeeID(ByVal employeeID As Long, ByVal ds As DataSet) As Integer
        Dim recAffected As Integer = -1
        Try
            recAffected = Update_qryRENVATECPayrollEmployees_ListBySystemID(employeeID, ds)
        Catch ex As Exception

            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try
        Return recAffected
    End Function

    ''' <summary>
    ''' Moves the employee to another entity and returns the rows affected, or -1 after a swallowed
    ''' exception. No audit entry is written.
    ''' </summary>
    Public Shared Function UpdateEntity(ByVal systemEmployeeID As Long, ByVal entityID As Long) As Integer
        Dim recAffected As Integer = -1
        Try
            recAffected = qryRENVATECPayrollEmployees_UpdateEntity(systemEmployeeID, entityID)
        Catch ex As Exception

            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try
        Return recAffected
    End Function

    ''' <summary>
    ''' Renames the employee and logs the new name under the "Security" category only when at least
    ''' one row changed. A rename that matches no row returns 0 and leaves no audit trace.
    ''' </summary>
    Public Shared Function UpdateEmployeeName(ByVal systemEmployeeID As Long, ByVal employeeName As String, Optional ByVal currentUser As Brinofen.BusinessObjects.BusinessUser = Nothing) As Integer
        Dim recAffected As Integer = -1

        Try
            recAffected = qryRENVATECPayrollEmployees_UpdateEmployeeName(systemEmployeeID, employeeName)
        Catch ex As Exception

            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try

        If recAffected > 0 Then

            Dim userName As String = "Unknown"
            Dim fullName As String = "Unknown"
            If Not currentUser Is Nothing Then
                userName = currentUser.UserName
                fullName = currentUser.FullName
            End If
            AuditLogService.Insert(DateTime.Now, "Security", "Update Employee Name", "SystemEmployeeID: " & systemEmployeeID.ToString() & "; New Employee Name: " & employeeName, recAffected, 0, userName, fullName, "", "", AuditLogService.Severity.Information)
        End If

        Return recAffected

    End Function

    ''' <summary>
    ''' Creates a minimal employee row from company, division, department, ID and name. It returns
    ''' the new key from the "keycolumn" field of the first returned row, or 0 when there is no row
    ''' or the value cannot be converted.
    ''' </summary>
    Public Shared Function InsertNoDetails(ByVal companyID As String, ByVal divisionID As String, ByVal departmentID As String, ByVal employeeID As String, ByVal employeeName As String, ByVal currentUser As Brinofen.BusinessObjects.BusinessUser) As Long

        Dim ds As DataSet = Nothing
        Dim intKey As Long

        Try
            ds = qryRENVATECPayrollEmployees_InsertNoDetails(companyID, divisionID, departmentID, employeeID, employeeName)
        Catch ex As Exception


            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw


        End Try

        intKey = 0
        Dim myDataRow As DataRow = ServicesUtility.GetFirstRow(ds)
        ' No row means there is nothing to audit, so the method returns 0 at once.
        If myDataRow Is Nothing Then Return intKey
        ' CLng throws on DBNull or non-numeric text. That case is treated as a failed insert and
        ' returns 0 without an audit entry.
        Try
            If Not myDataRow Is Nothing Then
                intKey = CLng(myDataRow.Item("keycolumn"))
            End If
        Catch ex As Exception
            intKey = 0
            Return intKey
        End Try

        Dim UserName As String = "Unknown"
        Dim FullName As String = "Unknown"
        If Not currentUser Is Nothing Then
            UserName = currentUser.UserName
            FullName = currentUser.FullName
        End If

        Dim boDtl As String
        boDtl = RENVATEC.Utilities.General.BuildKeyValueString("companyID, divisionID, departmentID, employeeID, employeeName", companyID, divisionID, departmentID, employeeID, employeeName)
        ' The affected count is fixed at 1 here because this method has only the key, not a row
        ' count.
        AuditLogService.Insert(DateTime.Now, "Security", "Insert Payroll Employee", "Details: " & boDtl, 1, 0, UserName, FullName, "", "", AuditLogService.Severity.Information)

        Return intKey

    End Function

    ''' <summary>
    ''' Lists all employees of one entity and returns Nothing when DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function ListByEntityID(ByVal entityID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = qryRENVATECPayrollEmployees_ListByEntityID(entityID)
        Catch ex As Exception
            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Updates employment type, age group, pay rate, allowances and the clock-on setting, all
    ''' passed as strings. Returns the rows affected or -1, with no audit entry.
    ''' </summary>
    Public Shared Function UpdatePos(ByVal systemEmployeeID As Long, ByVal employementType As String, ByVal payrollAgeGroup As String, ByVal normalPayRate As String, ByVal normalAllowances As String, ByVal forceClockOn As String) As Integer
        Dim recAffected As Integer = -1
        Try
            recAffected = qryRENVATECPayrollEmployees_UpdatePos(systemEmployeeID, employementType, payrollAgeGroup, normalPayRate, normalAllowances, forceClockOn)
        Catch ex As Exception

            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try
        Return recAffected
    End Function

    ''' <summary>
    ''' Updates the banking fields and returns the rows affected, or -1 after a swallowed exception.
    ''' No audit entry is written.
    ''' </summary>
    Public Shared Function UpdateBankingDetails(ByVal systemEmployeeID As Long, ByVal bank As String, ByVal branch As String, ByVal bSB As String, ByVal accountNumber As String, ByVal account As String) As Integer
        Dim recAffected As Integer = -1
        Try
            recAffected = qryRENVATECPayrollEmployees_UpdateBankingDetails(systemEmployeeID, bank, branch, bSB, accountNumber, account)
        Catch ex As Exception

            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try
        Return recAffected
    End Function

    ''' <summary>
    ''' The caller's transaction goes only to the data call, and the audit call below gets no
    ''' transaction argument. The audit is written only when a row changed.
    ''' </summary>
    Public Shared Function UpdateShortName(ByVal systemEmployeeID As Long, ByVal shortName As String, Optional ByVal currentUser As Brinofen.BusinessObjects.BusinessUser = Nothing, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        Dim recAffected As Integer = -1

        Try
            recAffected = qryRENVATECPayrollEmployees_UpdateShortName(systemEmployeeID, shortName, transaction)
        Catch ex As Exception
            Dim OKToExit = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw
        End Try


        If recAffected > 0 Then

            Dim userName As String = "Unknown"
            Dim fullName As String = "Unknown"
            If Not currentUser Is Nothing Then
                userName = currentUser.UserName
                fullName = currentUser.FullName
            End If
            AuditLogService.Insert(DateTime.Now, "Security", "Update Employee Short Name", "SystemEmployeeID: " & systemEmployeeID.ToString() & "; New Short Name: " & shortName, recAffected, 0, userName, fullName, "", "", AuditLogService.Severity.Information)
        End If

        Return recAffected

    End Function

    ''' <summary>
    ''' Looks up by the string EmployeeID rather than the numeric SystemEmployeeID used elsewhere.
    ''' Returns Nothing when DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function GetByEmployeeId(ByVal employeeID As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryPayrollEmployees_GetByEmployeeID(employeeID)
        Catch ex As Exception
            Dim ok = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If ok Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Saves every field of the PayrollEmployee in one call. The arguments are positional, so their
    ''' order must match the data method's parameter list exactly. Returns the rows affected, or -1
    ''' after a swallowed exception, and writes no audit entry.
    ''' </summary>
    Public Shared Function Update(ByVal payrollEmployee As BusinessObjects.PayrollEmployee, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        Dim recAffected As Integer = -1

        Try
            With payrollEmployee
                recAffected = qryRENVATECPayrollEmployee_Update(.CompanyID, .DivisionID, .DepartmentID, .EmployeeID, .EmployeeTypeID, .EmployeeUserName, .EmployeePassword, _
             .EmployeePasswordOld, .EmployeePasswordDate, .EmployeePasswordExpires, .EmployeePasswordExpiresDate, .EmployeeName, .ActiveYN, _
             .EmployeeAddress1, .EmployeeAddress2, .EmployeeCity, .EmployeeState, .EmployeeZip, .EmployeeCountry, _
             .EmployeePhone, .EmployeeFax, .EmployeeSSNumber, .EmployeeEmailAddress, .PictureURL, .HireDate, .Birthday, .Commissionable, .CommissionPerc, .CommissionCalcMethod, _
             .EmployeeManager, .EmployeeRegionID, .EmployeeSourceID, .EmployeeIndustryID, .Notes, .NextOfKinName, .NextOfKinNumber, .MonthToDateGross, .MonthToDateFICA, _
             .MonthToDateFederal, .MonthToDateState, .MonthToDateLocal, .MonthToDateOther, .QuarterToDateGross, .QuarterToDateFICA, _
             .QuarterToDateFederal, .QuarterToDateState, .QuarterToDateLocal, .QuarterToDateOther, .YearToDateGross, .YearToDateFICA, _
             .YearToDateFederal, .YearToDateState, .YearToDateLocal, .YearToDateOther, .EmployeeCounty, .Approved, .ApprovedBy, .ApprovedDate, _
             .EnteredBy, .LockedBy, .LockTS, .SystemEmployeeID, .Salary, .Gender, .IsSalary, .ShortName, .PayrollAgeGroup, .NormalPayRate, .NormalAllowances, .ForceClockOn, .Bank, .Branch, .BSB, .AccountNumber, .Account, .EmployementType, .SchedulePayrollID, transaction)
            End With
        Catch ex As Exception

            Dim OKToExit As Boolean = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If OKToExit Then Throw

        End Try

        Return recAffected

    End Function
#End Region

End Class
