Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class PayrollEmployeesData

        Public Shared Function qryMMSPayrollEmployeesDetail_Insert(
            ByVal entityID As Long,
            ByVal employeeNumber As String,
            ByVal myEmployeeHourlyRate As Decimal,
            ByVal systemEmployeeID As Long,
            ByVal baseHours As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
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
            Return DataUtility.ExecuteReader("qryMMSPayrollEmployeesDetail_ListBySystemID", {New SqlParameter("@systemEmployeeID", systemEmployeeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPayrollEmployeesDetail_Update(
            ByVal companyID As Object,
            ByVal divisionID As Object,
            ByVal departmentID As Object,
            ByVal employeeID As Object,
            ByVal payYN As Object,
            ByVal payType As Object,
            ByVal payFrequency As Object,
            ByVal salary As Object,
            ByVal hourlyRate As Object,
            ByVal commissionCalc As Object,
            ByVal comissionPerc As Object,
            ByVal overtimeRate As Object,
            ByVal fICAYN As Object,
            ByVal fITYN As Object,
            ByVal ficaMedYN As Object,
            ByVal fUTAYN As Object,
            ByVal sUTAYN As Object,
            ByVal sITYN As Object,
            ByVal sDIYN As Object,
            ByVal localYN As Object,
            ByVal lUIYN As Object,
            ByVal federalAllowance As Object,
            ByVal stateAllowance As Object,
            ByVal countyAllowance As Object,
            ByVal cityAllowance As Object,
            ByVal federalWithholdingAmount As Object,
            ByVal stateWithholdingAmount As Object,
            ByVal countyWithhoddingAmount As Object,
            ByVal cityWithhoddingAmount As Object,
            ByVal otherAmount As Object,
            ByVal federalFilingStatus As Object,
            ByVal stateFilingStatus As Object,
            ByVal countyFilingStatus As Object,
            ByVal cityFilingStatus As Object,
            ByVal otherStatus As Object,
            ByVal dependents As Object,
            ByVal maleFemale As Object,
            ByVal amount As Object,
            ByVal netAmount As Object,
            ByVal additions As Object,
            ByVal deductions As Object,
            ByVal preTaxedAmount As Object,
            ByVal blankCheckHourlyRate As Object,
            ByVal blankCheckOvertimeRate As Object,
            ByVal yearToDateGross As Object,
            ByVal yearToDateAGI As Object,
            ByVal yearToDateFICA As Object,
            ByVal yearToDateFIT As Object,
            ByVal yearToDateFICAMed As Object,
            ByVal yearToDateFUTA As Object,
            ByVal yearToDateSUTA As Object,
            ByVal yearToDateSIT As Object,
            ByVal yearToDateSDI As Object,
            ByVal yearToDateLocal As Object,
            ByVal yearToDateLUI As Object,
            ByVal lastGross As Object,
            ByVal lastAGI As Object,
            ByVal lastFICA As Object,
            ByVal lastFIT As Object,
            ByVal lastFICAMed As Object,
            ByVal lastFUTA As Object,
            ByVal lastSUTA As Object,
            ByVal lastSIT As Object,
            ByVal lastSDI As Object,
            ByVal lastLocal As Object,
            ByVal lastLUI As Object,
            ByVal lastCommissionAmount As Object,
            ByVal yearToDateRegularHours As Object,
            ByVal yearToDateOvertimeHours As Object,
            ByVal lastHours As Object,
            ByVal lastPayDate As Object,
            ByVal lockedBy As Object,
            ByVal lockTS As Object,
            ByVal systemEmployeeID As Object,
            ByVal workVisaStart As Object,
            ByVal workVisaEnd As Object,
            ByVal contractStart As Object,
            ByVal contractEnd As Object,
            ByVal contractMinHrs As Object,
            ByVal contractMaxHrs As Object,
            ByVal healthCertExpiry As Object,
            ByVal workPermitExpiry As Object,
            ByVal baseHours As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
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

        Public Shared Function qryRENVATECPayrollEmployee_Update(
            ByVal companyID As Object,
            ByVal divisionID As Object,
            ByVal departmentID As Object,
            ByVal employeeID As Object,
            ByVal employeeTypeID As Object,
            ByVal employeeUserName As Object,
            ByVal employeePassword As Object,
            ByVal employeePasswordOld As Object,
            ByVal employeePasswordDate As Object,
            ByVal employeePasswordExpires As Object,
            ByVal employeePasswordExpiresDate As Object,
            ByVal employeeName As Object,
            ByVal activeYN As Object,
            ByVal employeeAddress1 As Object,
            ByVal employeeAddress2 As Object,
            ByVal employeeCity As Object,
            ByVal employeeState As Object,
            ByVal employeeZip As Object,
            ByVal employeeCountry As Object,
            ByVal employeePhone As Object,
            ByVal employeeFax As Object,
            ByVal employeeSSNumber As Object,
            ByVal employeeEmailAddress As Object,
            ByVal pictureURL As Object,
            ByVal hireDate As Object,
            ByVal birthday As Object,
            ByVal commissionable As Object,
            ByVal commissionPerc As Object,
            ByVal commissionCalcMethod As Object,
            ByVal employeeManager As Object,
            ByVal employeeRegionID As Object,
            ByVal employeeSourceID As Object,
            ByVal employeeIndustryID As Object,
            ByVal notes As Object,
            ByVal nextOfKinName As Object,
            ByVal nextOfKinNumber As Object,
            ByVal monthToDateGross As Object,
            ByVal monthToDateFICA As Object,
            ByVal monthToDateFederal As Object,
            ByVal monthToDateState As Object,
            ByVal monthToDateLocal As Object,
            ByVal monthToDateOther As Object,
            ByVal quarterToDateGross As Object,
            ByVal quarterToDateFICA As Object,
            ByVal quarterToDateFederal As Object,
            ByVal quarterToDateState As Object,
            ByVal quarterToDateLocal As Object,
            ByVal quarterToDateOther As Object,
            ByVal yearToDateGross As Object,
            ByVal yearToDateFICA As Object,
            ByVal yearToDateFederal As Object,
            ByVal yearToDateState As Object,
            ByVal yearToDateLocal As Object,
            ByVal yearToDateOther As Object,
            ByVal employeeCounty As Object,
            ByVal approved As Object,
            ByVal approvedBy As Object,
            ByVal approvedDate As Object,
            ByVal enteredBy As Object,
            ByVal lockedBy As Object,
            ByVal lockTS As Object,
            ByVal systemEmployeeID As Object,
            ByVal salary As Object,
            ByVal gender As Object,
            ByVal isSalary As Object,
            ByVal shortName As Object,
            ByVal payrollAgeGroup As Object,
            ByVal normalPayRate As Object,
            ByVal normalAllowances As Object,
            ByVal forceClockOn As Object,
            ByVal bank As Object,
            ByVal branch As Object,
            ByVal bsb As Object,
            ByVal accountNumber As Object,
            ByVal account As Object,
            ByVal employementType As Object,
            ByVal schedulePayrollID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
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
            Dim employeeIDParameter As New SqlParameter("@employeeID", employeeID) With {.Direction = ParameterDirection.Output}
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
            employeeID = If(IsDBNull(employeeIDParameter.Value), Nothing, employeeIDParameter.Value)
            Return result
        End Function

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
            Return DataUtility.ExecuteReader("qryRENVATECPayrollEmployees_ListBySystemID", {New SqlParameter("@systemEmployeeID", systemEmployeeID)}, Nothing, transaction)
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
            Return DataUtility.ExecuteNonQuery("qryRENVATECPayrollEmployees_UpdateEntity", {New SqlParameter("@systemEmployeeID", systemEmployeeID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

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
