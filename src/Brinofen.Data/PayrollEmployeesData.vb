Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the payroll employee and employee-detail routines as shared functions that map each
    ''' argument to a SqlParameter of the same name. They pass the routine name to DataUtility, or
    ''' to DataSetUpdate for the Update_ methods, and nothing is kept between calls. Reads return a
    ''' DataSet or an open IDataReader that no method here closes, so the caller owns and disposes
    ''' it; writes return the Integer from ExecuteNonQuery. Each Update_ method sends a DataSet back
    ''' through DataSetUpdate.SaveChanges with the same key parameter and default table name as the
    ''' read method it mirrors. One insert also hands the new employee key back through a ByRef
    ''' argument.
    ''' </summary>
    Public Class PayrollEmployeesData

        ''' <summary>
        ''' Runs the detail insert routine through ExecuteNonQuery. baseHours is a Double here but
        ''' an Integer in qryMMSPayrollEmployeesDetail_Update, so a fractional value inserted here
        ''' cannot be sent back through that update unchanged: VB rounds half to even when
        ''' converting to Integer, so 6.5 becomes 6 and 7.5 becomes 8.
        ''' </summary>
        Public Shared Function qryMMSPayrollEmployeesDetail_Insert(
            ByVal entityID As Long,
            ByVal employeeNumber As String,
            ByVal myEmployeeHourlyRate As Decimal,
            ByVal systemEmployeeID As Long,
            ByVal baseHours As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' myEmployeeHourlyRate is a Decimal, for which SqlClient infers a decimal parameter
            ' whose precision and scale come from the value itself, so 12.5 and 12.50 are sent
            ' with different scales.
            Return DataUtility.ExecuteNonQuery("qryMMSPayrollEmployeesDetail_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeNumber", employeeNumber),
                New SqlParameter("@myEmployeeHourlyRate", myEmployeeHourlyRate),
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@baseHours", baseHours)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPayrollEmployeesDetail_ListBySystemID(
            ByVal employeeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPayrollEmployeesDetail_ListBySystemID", {New SqlParameter("@employeeID", employeeID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPayrollEmployeesDetail_ListBySystemID_Reader(
            ByVal systemEmployeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPayrollEmployeesDetail_ListBySystemID", {New SqlParameter("@employeeID", systemEmployeeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes every detail column in one call: each of its 83 required arguments becomes one
        ''' SqlParameter with the identical name, in signature order. Long runs of neighbouring
        ''' arguments share a type (Decimal totals, the String ...YN arguments, DateTime dates), so
        ''' swapping two positional arguments still compiles and silently stores one field's value
        ''' in another; named arguments guard against that. Parameter names are sent as spelled, so
        ''' they must match the routine's own names letter for letter.
        ''' </summary>
        Public Shared Function qryMMSPayrollEmployeesDetail_Update(
            ByVal companyID As Long,
            ByVal divisionID As Long,
            ByVal departmentID As Long,
            ByVal employeeID As Long,
            ByVal payYN As String,
            ByVal payType As Integer,
            ByVal payFrequency As String,
            ByVal salary As Decimal,
            ByVal hourlyRate As Decimal,
            ByVal commissionCalc As String,
            ByVal comissionPerc As Decimal,
            ByVal overtimeRate As Decimal,
            ByVal fICAYN As String,
            ByVal fITYN As String,
            ByVal ficaMedYN As String,
            ByVal fUTAYN As String,
            ByVal sUTAYN As String,
            ByVal sITYN As String,
            ByVal sDIYN As String,
            ByVal localYN As String,
            ByVal lUIYN As String,
            ByVal federalAllowance As Decimal,
            ByVal stateAllowance As Decimal,
            ByVal countyAllowance As Decimal,
            ByVal cityAllowance As Decimal,
            ByVal federalWithholdingAmount As Decimal,
            ByVal stateWithholdingAmount As Decimal,
            ByVal countyWithhoddingAmount As Decimal,
            ByVal cityWithhoddingAmount As Decimal,
            ByVal otherAmount As Decimal,
            ByVal federalFilingStatus As Integer,
            ByVal stateFilingStatus As Integer,
            ByVal countyFilingStatus As Integer,
            ByVal cityFilingStatus As Integer,
            ByVal otherStatus As Integer,
            ByVal dependents As Integer,
            ByVal maleFemale As String,
            ByVal amount As Decimal,
            ByVal netAmount As Decimal,
            ByVal additions As Decimal,
            ByVal deductions As Decimal,
            ByVal preTaxedAmount As Decimal,
            ByVal blankCheckHourlyRate As Decimal,
            ByVal blankCheckOvertimeRate As Decimal,
            ByVal yearToDateGross As Decimal,
            ByVal yearToDateAGI As Decimal,
            ByVal yearToDateFICA As Decimal,
            ByVal yearToDateFIT As Decimal,
            ByVal yearToDateFICAMed As Decimal,
            ByVal yearToDateFUTA As Decimal,
            ByVal yearToDateSUTA As Decimal,
            ByVal yearToDateSIT As Decimal,
            ByVal yearToDateSDI As Decimal,
            ByVal yearToDateLocal As Decimal,
            ByVal yearToDateLUI As Decimal,
            ByVal lastGross As Decimal,
            ByVal lastAGI As Decimal,
            ByVal lastFICA As Decimal,
            ByVal lastFIT As Decimal,
            ByVal lastFICAMed As Decimal,
            ByVal lastFUTA As Decimal,
            ByVal lastSUTA As Decimal,
            ByVal lastSIT As Decimal,
            ByVal lastSDI As Decimal,
            ByVal lastLocal As Decimal,
            ByVal lastLUI As Decimal,
            ByVal lastCommissionAmount As Decimal,
            ByVal yearToDateRegularHours As Decimal,
            ByVal yearToDateOvertimeHours As Decimal,
            ByVal lastHours As Integer,
            ByVal lastPayDate As DateTime,
            ByVal lockedBy As String,
            ByVal lockTS As DateTime,
            ByVal systemEmployeeID As Long,
            ByVal workVisaStart As DateTime,
            ByVal workVisaEnd As DateTime,
            ByVal contractStart As DateTime,
            ByVal contractEnd As DateTime,
            ByVal contractMinHrs As Decimal,
            ByVal contractMaxHrs As Decimal,
            ByVal healthCertExpiry As DateTime,
            ByVal workPermitExpiry As DateTime,
            ByVal baseHours As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Each DateTime argument is a value type, so every date column receives a value, and a
            ' date left at 1/1/0001 makes the call fail because the inferred datetime type starts
            ' at 1753. A String passed as Nothing gives a parameter with no value, which SqlClient
            ' does not send, so the routine sees it as not supplied. lastHours and baseHours are
            ' Integer, so a Double such as 6.5 is already rounded to 6 by the time it gets here.
            ' The timeout is forwarded as the last argument to ExecuteNonQuery.
            Return DataUtility.ExecuteNonQuery("qryMMSPayrollEmployeesDetail_Update", {
                New SqlParameter("@companyID", companyID),
                New SqlParameter("@divisionID", divisionID),
                New SqlParameter("@departmentID", departmentID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@payYN", payYN),
                New SqlParameter("@payType", payType),
                New SqlParameter("@payFrequency", payFrequency),
                New SqlParameter("@salary", salary),
                New SqlParameter("@hourlyRate", hourlyRate),
                New SqlParameter("@commissionCalc", commissionCalc),
                New SqlParameter("@comissionPerc", comissionPerc),
                New SqlParameter("@overtimeRate", overtimeRate),
                New SqlParameter("@fICAYN", fICAYN),
                New SqlParameter("@fITYN", fITYN),
                New SqlParameter("@ficaMedYN", ficaMedYN),
                New SqlParameter("@fUTAYN", fUTAYN),
                New SqlParameter("@sUTAYN", sUTAYN),
                New SqlParameter("@sITYN", sITYN),
                New SqlParameter("@sDIYN", sDIYN),
                New SqlParameter("@localYN", localYN),
                New SqlParameter("@lUIYN", lUIYN),
                New SqlParameter("@federalAllowance", federalAllowance),
                New SqlParameter("@stateAllowance", stateAllowance),
                New SqlParameter("@countyAllowance", countyAllowance),
                New SqlParameter("@cityAllowance", cityAllowance),
                New SqlParameter("@federalWithholdingAmount", federalWithholdingAmount),
                New SqlParameter("@stateWithholdingAmount", stateWithholdingAmount),
                New SqlParameter("@countyWithhoddingAmount", countyWithhoddingAmount),
                New SqlParameter("@cityWithhoddingAmount", cityWithhoddingAmount),
                New SqlParameter("@otherAmount", otherAmount),
                New SqlParameter("@federalFilingStatus", federalFilingStatus),
                New SqlParameter("@stateFilingStatus", stateFilingStatus),
                New SqlParameter("@countyFilingStatus", countyFilingStatus),
                New SqlParameter("@cityFilingStatus", cityFilingStatus),
                New SqlParameter("@otherStatus", otherStatus),
                New SqlParameter("@dependents", dependents),
                New SqlParameter("@maleFemale", maleFemale),
                New SqlParameter("@amount", amount),
                New SqlParameter("@netAmount", netAmount),
                New SqlParameter("@additions", additions),
                New SqlParameter("@deductions", deductions),
                New SqlParameter("@preTaxedAmount", preTaxedAmount),
                New SqlParameter("@blankCheckHourlyRate", blankCheckHourlyRate),
                New SqlParameter("@blankCheckOvertimeRate", blankCheckOvertimeRate),
                New SqlParameter("@yearToDateGross", yearToDateGross),
                New SqlParameter("@yearToDateAGI", yearToDateAGI),
                New SqlParameter("@yearToDateFICA", yearToDateFICA),
                New SqlParameter("@yearToDateFIT", yearToDateFIT),
                New SqlParameter("@yearToDateFICAMed", yearToDateFICAMed),
                New SqlParameter("@yearToDateFUTA", yearToDateFUTA),
                New SqlParameter("@yearToDateSUTA", yearToDateSUTA),
                New SqlParameter("@yearToDateSIT", yearToDateSIT),
                New SqlParameter("@yearToDateSDI", yearToDateSDI),
                New SqlParameter("@yearToDateLocal", yearToDateLocal),
                New SqlParameter("@yearToDateLUI", yearToDateLUI),
                New SqlParameter("@lastGross", lastGross),
                New SqlParameter("@lastAGI", lastAGI),
                New SqlParameter("@lastFICA", lastFICA),
                New SqlParameter("@lastFIT", lastFIT),
                New SqlParameter("@lastFICAMed", lastFICAMed),
                New SqlParameter("@lastFUTA", lastFUTA),
                New SqlParameter("@lastSUTA", lastSUTA),
                New SqlParameter("@lastSIT", lastSIT),
                New SqlParameter("@lastSDI", lastSDI),
                New SqlParameter("@lastLocal", lastLocal),
                New SqlParameter("@lastLUI", lastLUI),
                New SqlParameter("@lastCommissionAmount", lastCommissionAmount),
                New SqlParameter("@yearToDateRegularHours", yearToDateRegularHours),
                New SqlParameter("@yearToDateOvertimeHours", yearToDateOvertimeHours),
                New SqlParameter("@lastHours", lastHours),
                New SqlParameter("@lastPayDate", lastPayDate),
                New SqlParameter("@lockedBy", lockedBy),
                New SqlParameter("@lockTS", lockTS),
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@workVisaStart", workVisaStart),
                New SqlParameter("@workVisaEnd", workVisaEnd),
                New SqlParameter("@contractStart", contractStart),
                New SqlParameter("@contractEnd", contractEnd),
                New SqlParameter("@contractMinHrs", contractMinHrs),
                New SqlParameter("@contractMaxHrs", contractMaxHrs),
                New SqlParameter("@healthCertExpiry", healthCertExpiry),
                New SqlParameter("@workPermitExpiry", workPermitExpiry),
                New SqlParameter("@baseHours", baseHours)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' employeeID is a String here, unlike the Long keys used elsewhere in this class, so
        ''' SqlClient sends it as nvarchar and any conversion to a numeric column happens on the
        ''' server; a Long key has to be turned into text first.
        ''' </summary>
        Public Shared Function qryPayrollEmployees_GetByEmployeeID(
            ByVal employeeID As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryPayrollEmployees_GetByEmployeeID", {New SqlParameter("@employeeID", employeeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryPayrollEmployeesDetail_GetBySystemEmployeeID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryPayrollEmployeesDetail_GetBySystemEmployeeID", {New SqlParameter("@id", id)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends the full employee record as 77 values bound one-to-one by name in signature order.
        ''' As in the detail update, every DateTime must lie within datetime range and no String may
        ''' be Nothing. accountNumber, account and employementType are Integer here, while
        ''' UpdateBankingDetails and UpdatePos below take the same fields as String: an account
        ''' number of 0123 reaches this method as the Integer 123, whereas the String methods pass
        ''' the text 0123 as given.
        ''' </summary>
        Public Shared Function qryRENVATECPayrollEmployee_Update(
            ByVal companyID As Long,
            ByVal divisionID As Long,
            ByVal departmentID As Long,
            ByVal employeeID As Long,
            ByVal employeeTypeID As Long,
            ByVal employeeUserName As String,
            ByVal employeePassword As String,
            ByVal employeePasswordOld As String,
            ByVal employeePasswordDate As DateTime,
            ByVal employeePasswordExpires As DateTime,
            ByVal employeePasswordExpiresDate As DateTime,
            ByVal employeeName As String,
            ByVal activeYN As String,
            ByVal employeeAddress1 As String,
            ByVal employeeAddress2 As String,
            ByVal employeeCity As String,
            ByVal employeeState As String,
            ByVal employeeZip As String,
            ByVal employeeCountry As String,
            ByVal employeePhone As String,
            ByVal employeeFax As String,
            ByVal employeeSSNumber As String,
            ByVal employeeEmailAddress As String,
            ByVal pictureURL As String,
            ByVal hireDate As DateTime,
            ByVal birthday As DateTime,
            ByVal commissionable As Boolean,
            ByVal commissionPerc As Decimal,
            ByVal commissionCalcMethod As String,
            ByVal employeeManager As String,
            ByVal employeeRegionID As Long,
            ByVal employeeSourceID As Long,
            ByVal employeeIndustryID As Long,
            ByVal notes As String,
            ByVal nextOfKinName As String,
            ByVal nextOfKinNumber As String,
            ByVal monthToDateGross As Decimal,
            ByVal monthToDateFICA As Decimal,
            ByVal monthToDateFederal As Decimal,
            ByVal monthToDateState As Decimal,
            ByVal monthToDateLocal As Decimal,
            ByVal monthToDateOther As Decimal,
            ByVal quarterToDateGross As Decimal,
            ByVal quarterToDateFICA As Decimal,
            ByVal quarterToDateFederal As Decimal,
            ByVal quarterToDateState As Decimal,
            ByVal quarterToDateLocal As Decimal,
            ByVal quarterToDateOther As Decimal,
            ByVal yearToDateGross As Decimal,
            ByVal yearToDateFICA As Decimal,
            ByVal yearToDateFederal As Decimal,
            ByVal yearToDateState As Decimal,
            ByVal yearToDateLocal As Decimal,
            ByVal yearToDateOther As Decimal,
            ByVal employeeCounty As String,
            ByVal approved As Boolean,
            ByVal approvedBy As String,
            ByVal approvedDate As DateTime,
            ByVal enteredBy As String,
            ByVal lockedBy As String,
            ByVal lockTS As DateTime,
            ByVal systemEmployeeID As Long,
            ByVal salary As Decimal,
            ByVal gender As String,
            ByVal isSalary As Boolean,
            ByVal shortName As String,
            ByVal payrollAgeGroup As String,
            ByVal normalPayRate As Decimal,
            ByVal normalAllowances As Decimal,
            ByVal forceClockOn As Boolean,
            ByVal bank As String,
            ByVal branch As String,
            ByVal bsb As String,
            ByVal accountNumber As Integer,
            ByVal account As Integer,
            ByVal employementType As Integer,
            ByVal schedulePayrollID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Boolean arguments such as commissionable, approved, isSalary and forceClockOn are
            ' inferred as bit, while activeYN stays a String. Unlike the detail update, this
            ' method takes no timeout or connection, only an optional transaction.
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployee_Update", {
                New SqlParameter("@companyID", companyID),
                New SqlParameter("@divisionID", divisionID),
                New SqlParameter("@departmentID", departmentID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@employeeTypeID", employeeTypeID),
                New SqlParameter("@employeeUserName", employeeUserName),
                New SqlParameter("@employeePassword", employeePassword),
                New SqlParameter("@employeePasswordOld", employeePasswordOld),
                New SqlParameter("@employeePasswordDate", employeePasswordDate),
                New SqlParameter("@employeePasswordExpires", employeePasswordExpires),
                New SqlParameter("@employeePasswordExpiresDate", employeePasswordExpiresDate),
                New SqlParameter("@employeeName", employeeName),
                New SqlParameter("@activeYN", activeYN),
                New SqlParameter("@employeeAddress1", employeeAddress1),
                New SqlParameter("@employeeAddress2", employeeAddress2),
                New SqlParameter("@employeeCity", employeeCity),
                New SqlParameter("@employeeState", employeeState),
                New SqlParameter("@employeeZip", employeeZip),
                New SqlParameter("@employeeCountry", employeeCountry),
                New SqlParameter("@employeePhone", employeePhone),
                New SqlParameter("@employeeFax", employeeFax),
                New SqlParameter("@employeeSSNumber", employeeSSNumber),
                New SqlParameter("@employeeEmailAddress", employeeEmailAddress),
                New SqlParameter("@pictureURL", pictureURL),
                New SqlParameter("@hireDate", hireDate),
                New SqlParameter("@birthday", birthday),
                New SqlParameter("@commissionable", commissionable),
                New SqlParameter("@commissionPerc", commissionPerc),
                New SqlParameter("@commissionCalcMethod", commissionCalcMethod),
                New SqlParameter("@employeeManager", employeeManager),
                New SqlParameter("@employeeRegionID", employeeRegionID),
                New SqlParameter("@employeeSourceID", employeeSourceID),
                New SqlParameter("@employeeIndustryID", employeeIndustryID),
                New SqlParameter("@notes", notes),
                New SqlParameter("@nextOfKinName", nextOfKinName),
                New SqlParameter("@nextOfKinNumber", nextOfKinNumber),
                New SqlParameter("@monthToDateGross", monthToDateGross),
                New SqlParameter("@monthToDateFICA", monthToDateFICA),
                New SqlParameter("@monthToDateFederal", monthToDateFederal),
                New SqlParameter("@monthToDateState", monthToDateState),
                New SqlParameter("@monthToDateLocal", monthToDateLocal),
                New SqlParameter("@monthToDateOther", monthToDateOther),
                New SqlParameter("@quarterToDateGross", quarterToDateGross),
                New SqlParameter("@quarterToDateFICA", quarterToDateFICA),
                New SqlParameter("@quarterToDateFederal", quarterToDateFederal),
                New SqlParameter("@quarterToDateState", quarterToDateState),
                New SqlParameter("@quarterToDateLocal", quarterToDateLocal),
                New SqlParameter("@quarterToDateOther", quarterToDateOther),
                New SqlParameter("@yearToDateGross", yearToDateGross),
                New SqlParameter("@yearToDateFICA", yearToDateFICA),
                New SqlParameter("@yearToDateFederal", yearToDateFederal),
                New SqlParameter("@yearToDateState", yearToDateState),
                New SqlParameter("@yearToDateLocal", yearToDateLocal),
                New SqlParameter("@yearToDateOther", yearToDateOther),
                New SqlParameter("@employeeCounty", employeeCounty),
                New SqlParameter("@approved", approved),
                New SqlParameter("@approvedBy", approvedBy),
                New SqlParameter("@approvedDate", approvedDate),
                New SqlParameter("@enteredBy", enteredBy),
                New SqlParameter("@lockedBy", lockedBy),
                New SqlParameter("@lockTS", lockTS),
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@salary", salary),
                New SqlParameter("@gender", gender),
                New SqlParameter("@isSalary", isSalary),
                New SqlParameter("@shortName", shortName),
                New SqlParameter("@payrollAgeGroup", payrollAgeGroup),
                New SqlParameter("@normalPayRate", normalPayRate),
                New SqlParameter("@normalAllowances", normalAllowances),
                New SqlParameter("@forceClockOn", forceClockOn),
                New SqlParameter("@bank", bank),
                New SqlParameter("@branch", branch),
                New SqlParameter("@bsb", bsb),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@account", account),
                New SqlParameter("@employementType", employementType),
                New SqlParameter("@schedulePayrollID", schedulePayrollID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs the employee insert and reports the new key through the ByRef employeeID, which is
        ''' overwritten even when the routine yields NULL; the Integer result is whatever
        ''' DataUtility.ExecuteNonQuery returns. hireDate and birthday are non-nullable Dates and so
        ''' must fall within datetime range.
        ''' </summary>
        Public Shared Function qryRENVATECPayrollEmployees_Insert(
            ByVal entityID As Long,
            ByVal firstName As String,
            ByVal middleName As String,
            ByVal lastName As String,
            ByVal address1 As String,
            ByVal address2 As String,
            ByVal phone As String,
            ByVal fax As String,
            ByVal email As String,
            ByVal city As String,
            ByVal state As String,
            ByVal postCode As String,
            ByVal country As String,
            ByVal hireDate As Date,
            ByVal birthday As Date,
            ByVal employeeNumber As String,
            ByVal isSalary As Boolean,
            ByVal useSysIdForEmployeeId As Boolean,
            ByRef employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is built from the incoming Long, which gives it an inferred
            ' bigint type, and is placed last in the array; Direction Output makes the routine's
            ' value replace it once the command has run.
            Dim employeeIDParameter As New SqlParameter("@employeeID", employeeID) With {.Direction = ParameterDirection.Output}
            ' The result is held in a local rather than returned at once because the output value
            ' still has to be copied into employeeID after the call.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@firstName", firstName),
                New SqlParameter("@middleName", middleName),
                New SqlParameter("@lastName", lastName),
                New SqlParameter("@address1", address1),
                New SqlParameter("@address2", address2),
                New SqlParameter("@phone", phone),
                New SqlParameter("@fax", fax),
                New SqlParameter("@email", email),
                New SqlParameter("@city", city),
                New SqlParameter("@state", state),
                New SqlParameter("@postCode", postCode),
                New SqlParameter("@country", country),
                New SqlParameter("@hireDate", hireDate),
                New SqlParameter("@birthday", birthday),
                New SqlParameter("@employeeNumber", employeeNumber),
                New SqlParameter("@isSalary", isSalary),
                New SqlParameter("@useSysIdForEmployeeId", useSysIdForEmployeeId),
                employeeIDParameter}, Nothing, transaction)
            ' A database NULL maps to Nothing, which VB turns into 0 when it is assigned to the
            ' Long employeeID; any other value is converted from Object to Long. So an output of
            ' 1234 leaves the caller holding 1234, while NULL leaves it holding 0, which cannot be
            ' told apart from a real 0.
            employeeID = If(IsDBNull(employeeIDParameter.Value), Nothing, employeeIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' The three keys, employeeID and the name are all Strings here, so SqlClient sends all
        ''' five as nvarchar whatever the column types. Unlike the other employee insert, this one
        ''' returns the routine's result set as a DataSet and takes a table name and connection.
        ''' </summary>
        Public Shared Function qryRENVATECPayrollEmployees_InsertNoDetails(
            ByVal companyID As String,
            ByVal divisionID As String,
            ByVal departmentID As String,
            ByVal employeeID As String,
            ByVal employeeName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPayrollEmployees_InsertNoDetails", {
                New SqlParameter("@companyID", companyID),
                New SqlParameter("@divisionID", divisionID),
                New SqlParameter("@departmentID", departmentID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@employeeName", employeeName)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Lists by the Long entityID and forwards tableName, connection and transaction as the
        ''' other DataSet methods do.
        ''' </summary>
        Public Shared Function qryRENVATECPayrollEmployees_ListByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPayrollEmployees_ListByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECPayrollEmployees_ListBySystemID(
            ByVal employeeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPayrollEmployees_ListBySystemID", {New SqlParameter("@employeeID", employeeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECPayrollEmployees_ListBySystemID_Reader(
            ByVal systemEmployeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPayrollEmployees_ListBySystemID", {New SqlParameter("@employeeID", systemEmployeeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPayrollEmployees_UpdateBankingDetails(
            ByVal systemEmployeeID As Long,
            ByVal bank As String,
            ByVal branch As String,
            ByVal bSB As String,
            ByVal accountNumber As String,
            ByVal account As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_UpdateBankingDetails", {
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@bank", bank),
                New SqlParameter("@branch", branch),
                New SqlParameter("@bSB", bSB),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@account", account)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPayrollEmployees_UpdateEmployeeName(
            ByVal systemEmployeeID As Long,
            ByVal employeeName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_UpdateEmployeeName", {
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@employeeName", employeeName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPayrollEmployees_UpdateEntity(
            ByVal systemEmployeeID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Both values are Long, so SqlClient sends them as bigint.
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_UpdateEntity", {New SqlParameter("@systemEmployeeID", systemEmployeeID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All five values, pay rate and allowances included, are Strings here, so SqlClient sends
        ''' them as nvarchar and any conversion to a numeric or bit column happens on the server; a
        ''' rate of 12.50 arrives as the text "12.50", not as a decimal. employementType is also a
        ''' String here but an Integer in the full update.
        ''' </summary>
        Public Shared Function qryRENVATECPayrollEmployees_UpdatePos(
            ByVal systemEmployeeID As Long,
            ByVal employementType As String,
            ByVal payrollAgeGroup As String,
            ByVal normalPayRate As String,
            ByVal normalAllowances As String,
            ByVal forceClockOn As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_UpdatePos", {
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@employementType", employementType),
                New SqlParameter("@payrollAgeGroup", payrollAgeGroup),
                New SqlParameter("@normalPayRate", normalPayRate),
                New SqlParameter("@normalAllowances", normalAllowances),
                New SqlParameter("@forceClockOn", forceClockOn)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPayrollEmployees_UpdateShortName(
            ByVal systemEmployeeID As Long,
            ByVal shortName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_UpdateShortName", {New SqlParameter("@systemEmployeeID", systemEmployeeID), New SqlParameter("@shortName", shortName)}, Nothing, transaction)
        End Function

        Public Shared Function Update_qryMMSPayrollEmployeesDetail_ListBySystemID(ByVal employeeID As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryMMSPayrollEmployeesDetail_ListBySystemID", {New SqlParameter("@employeeID", employeeID)}, dataSet, tableName, transaction)
        End Function

        Public Shared Function Update_qryPayrollEmployeesDetail_GetBySystemEmployeeID(ByVal id As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryPayrollEmployeesDetail_GetBySystemEmployeeID", {New SqlParameter("@id", id)}, dataSet, tableName, transaction)
        End Function

        Public Shared Function Update_qryRENVATECPayrollEmployees_ListBySystemID(ByVal employeeID As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryRENVATECPayrollEmployees_ListBySystemID", {New SqlParameter("@employeeID", employeeID)}, dataSet, tableName, transaction)
        End Function
    End Class

End Namespace
