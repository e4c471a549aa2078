' Reads and writes payroll employee detail records through generated PayrollEmployeesData queries,
' either as a typed PayrollEmployeesDetail object or as DataSets keyed by employee ID. Several
' methods accept an optional SqlTransaction and pass it straight to the query, so a caller can
' group these writes with other work. Every query call sits in a Try whose Catch defers to the
' "Service Policy" exception policy. When that policy swallows an error, the method returns its
' default: -1 for update counts, and Nothing for lookups. The List/Get methods and the Update*ByID
' methods share a table name, "tbPayrollEmployeesDetail" or "table0", so a DataSet filled by one
' can be written back by its partner.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.PayrollEmployeesData
Imports Brinofen.Data.MasterLaborData
Imports Brinofen.Data.Core.Inventory

Public Class PayrollEmployeesDetailService

    ''' <summary>
    ''' Every field of the object is sent as one positional argument list, so the order must match
    ''' the query's parameters exactly. The transaction is followed by the same trailing 0 and False
    ''' values used elsewhere in these services.
    ''' </summary>
    Public Shared Function Update(ByVal payrollEmployeesDetail As PayrollEmployeesDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            With payrollEmployeesDetail
                returnValue = qryMMSPayrollEmployeesDetail_Update(.CompanyID, _
                .DivisionID, .DepartmentID, .EmployeeID, .PayYN, _
                .PayType, .PayFrequency, .Salary, .HourlyRate, .CommissionCalc, .ComissionPerc, .OvertimeRate, .FICAYN, _
                .FITYN, .FICAMedYN, .FUTAYN, .SUTAYN, .SITYN, .SDIYN, .LocalYN, .LUIYN, .FederalAllowance, .StateAllowance, _
                .CountyAllowance, _
                .CityAllowance, .FederalWithholdingAmount, .StateWithholdingAmount, .CountyWithhoddingAmount, _
                .CityWithhoddingAmount, _
                .OtherAmount, .FederalFilingStatus, .StateFilingStatus, .CountyFilingStatus, .CityFilingStatus, .OtherStatus, .Dependents, _
                .MaleFemale, .Amount, .NetAmount, _
                .Additions, .Deductions, .PreTaxedAmount, _
                .BlankCheckHourlyRate, .BlankCheckOvertimeRate, _
                .YearToDateGross, .YearToDateAGI, .YearToDateFICA, _
                .YearToDateFIT, .YearToDateFICAMed, .YearToDateFUTA, .YearToDateSUTA, .YearToDateSIT, _
                .YearToDateSDI, .YearToDateLocal, _
                .YearToDateLUI, .LastGross, .LastAGI, .LastFICA, .LastFIT, _
                .LastFICAMed, .LastFUTA, .LastSUTA, .LastSIT, .LastSDI, .LastLocal, .LastLUI, .LastCommissionAmount, _
                .YearToDateRegularHours, .YearToDateOvertimeHours, _
                .LastHours, .LastPayDate, .LockedBy, .LockTS, .SystemEmployeeID, _
                .WorkVisaStart, .WorkVisaEnd, .ContractStart, .ContractEnd, .ContractMinHrs, .ContractMaxHrs, .HealthCertExpiry, .WorkPermitExpiry, .BaseHours, transaction, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    Public Shared Function GetPayrollEmployeeDetailsByEmployeeID(ByVal systemEmployeeID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As PayrollEmployeesDetail
        Dim payrollEmployeesDetail As PayrollEmployeesDetail = Nothing
        Try
            ' Only the first row for the system employee ID is turned into an object. With no row,
            ' Nothing is returned.
            Using dataReader As IDataReader = qryMMSPayrollEmployeesDetail_ListBySystemID_Reader(systemEmployeeID, transaction)
                If dataReader.Read() Then
                    payrollEmployeesDetail = New PayrollEmployeesDetail(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return payrollEmployeesDetail
    End Function

    Shared Sub AddEmployeesDetail(ByVal entityID As Long, ByVal employeeNumber As String, ByVal hourlyRate As Double, ByVal systemEmployeeID As Long, ByVal baseHours As Double, Optional ByVal transaction As SqlTransaction = Nothing)
        Dim myEmployeeHourlyRate As Decimal
        ' The Double goes through a string before becoming a Decimal. For example, 12.5 becomes
        ' "12.5" and parses to 12.5, but 0.00001 formats as "1E-05", which Decimal.TryParse
        ' rejects by default, so Decimal.MinValue is stored. NaN, infinities and values beyond
        ' Decimal's range also end up as Decimal.MinValue.
        If Not (Decimal.TryParse(hourlyRate.ToString(), myEmployeeHourlyRate)) Then
            myEmployeeHourlyRate = Decimal.MinValue
        End If
        ' This is a Sub, so a swallowed insert failure gives the caller no signal at all.
        Try
            ' Insert the new part into the database.
            qryMMSPayrollEmployeesDetail_Insert(entityID, employeeNumber, myEmployeeHourlyRate, systemEmployeeID, baseHours, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    Public Shared Function ListByEmployeeID(ByVal employeeID As Long) As DataSet
        Dim data As DataSet = Nothing
        Try
            ' The table is named "tbPayrollEmployeesDetail" so that UpdateByEmployeeID can find
            ' the same table when the edited DataSet is passed back.
            data = qryMMSPayrollEmployeesDetail_ListBySystemID(employeeID, "tbPayrollEmployeesDetail", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        End If

        Return Nothing
    End Function

    Public Shared Function UpdateByEmployeeID(ByVal employeeID As Long, ByVal ds As DataSet) As Integer
        Dim result As Integer = -1
        Try
            ' The changes in the "tbPayrollEmployeesDetail" table of ds are written back, and the
            ' result of the update call is returned. -1 means the call threw and the policy
            ' swallowed the error.
            result = Update_qryMMSPayrollEmployeesDetail_ListBySystemID(employeeID, ds, "tbPayrollEmployeesDetail", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetBySystemEmployeeId(ByVal id As Long) As DataSet
        Dim data As DataSet = Nothing
        Try
            ' The DataSet is filled into "table0", the same table name that
            ' UpdateBySystemEmployeeID reads from.
            data = qryPayrollEmployeesDetail_GetBySystemEmployeeID(id, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        End If

        Return Nothing
    End Function

    Public Shared Function UpdateBySystemEmployeeID(ByVal id As Long, ByVal ds As DataSet) As Integer
        Dim result As Integer = -1
        Try
            ' This pairs with GetBySystemEmployeeId: ds must contain a "table0" table for the
            ' update to apply its rows.
            result = Update_qryPayrollEmployeesDetail_GetBySystemEmployeeID(id, ds, "table0", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

End Class
