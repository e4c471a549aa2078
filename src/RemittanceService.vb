' Builds remittance fee summaries for an entity over a date range, groups fee and invoice amounts
' into payment items per bank account, and saves a remittance in one transaction. For each entity
' fee, a DataTable with one row per day is built, and expression columns compute each day's fee.
' Those rows become detail objects, which are summed into a TransactionEntityFeeSummary. The
' DataTable columns must be added in dependency order, because each expression refers by name to
' columns added before it. GetRemittanceItemList then merges fee totals and invoice totals per
' AccountsLinkID, and SaveToDatabase writes the results under a single SqlTransaction.
Imports System.Linq
Imports System.Data.SqlClient
Imports System.Data
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Every member is Shared, and no state is kept between calls; each method gets its data from the
''' service and data calls it makes.
''' </summary>
Public Class RemittanceService

    ''' <summary>
    '''    ListEntityFeeDetailsForDateRange: Lists the EntityFee records which have been edited for the
    '''    provided date range.
    ''' </summary>
    ''' <param name="entityID">The id of the entity.</param>
    ''' <param name="feeID">The id of the fee.</param>
    ''' <param name="startDate">The start date of the range.</param>
    ''' <param name="endDate">The end date of the range.</param>
    ''' <return>The instance of the <c cref="EntityFeeList">EntityFeeList</c> created from
    ''' the EntityFee data reader.</return>
    ''' <exception cref="Exception">An application-level exception - this value can be handled by the
    '''  application when using exception shielding.</exception>
    Public Shared Function ListEntityFeeDetailsForDateRange(ByVal entityID As Int64, _
                                                        ByVal feeID As Int64, _
                                                        ByVal startDate As Date, _
                                                        ByVal endDate As Date) As EntityFeeList

        ' The value stays Nothing when the data call fails and the exception policy chooses not to
        ' rethrow, so callers must handle a Nothing result.
        Dim returnValue As EntityFeeList = Nothing  'default to "record not found"

        Try
            ' The EntityFeeList is built while the reader is open, because the Using block
            ' disposes the reader as soon as the list has been created.
            Using dv = RemittanceData.qryRENVATECRemittance_GetEntityFeeDetailsForDateRange_Reader(entityID, feeID, startDate, endDate, Nothing)

                returnValue = New EntityFeeList(dv)

            End Using
        Catch ex As Exception
            ' HandleException returns True when the "Service Policy" configuration asks for a
            ' rethrow, and the bare Throw keeps the original stack trace; otherwise the error is
            ' absorbed and Nothing is returned.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return returnValue

    End Function

    ''' <summary>
    '''     ListEntityFeeDetailsForDateRangeAsDataSet: Lists the EntityFee records which have been edited for the
    '''           provided date range.
    ''' </summary>
    ''' <param name="entityID">The id of the entity.</param>
    ''' <param name="feeID">The id of the fee.</param>
    ''' <param name="startDate">The start date of the range.</param>
    ''' <param name="endDate">The end date of the range.</param>
    ''' <returns>dataset</returns>
    Public Shared Function ListEntityFeeDetailsForDateRangeAsDataSet(ByVal entityID As Int64, _
                                                      ByVal feeID As Int64, _
                                                      ByVal startDate As Date, _
                                                      ByVal endDate As Date) As DataSet
        Dim returnValue As DataSet = Nothing  'default to "record not found"
        Dim ds As DataSet = Nothing
        Try
            ' The result table is named "table0", and callers read it back as Tables(0).
            ds = RemittanceData.qryRENVATECRemittance_GetEntityFeeDetailsForDateRange(entityID, feeID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Whatever ServicesUtility.DataSetValid rejects is turned into Nothing, so a failed or
        ' rejected query gives the same result as a query that found no records.
        If ServicesUtility.DataSetValid(ds) Then
            returnValue = ds
        Else
            returnValue = Nothing
        End If
        Return returnValue
    End Function


    ''' <summary>
    '''     ListEntityFeeApplyControlInfoForDateRange: Lists the EntityApplyObjectControlInfo records which have been edited for the
    '''           provided date range.
    ''' </summary>
    ''' <param name="entityID">The id of the entity.</param>
    ''' <param name="feeID">The id of the fee.</param>
    ''' <param name="startDate">The start date of the range.</param>
    ''' <param name="endDate">The end date of the range.</param>
    ''' <returns>dataset</returns>
    Public Shared Function ListEntityFeeApplyControlInfoForDateRange(ByVal entityID As Int64, _
                                                      ByVal feeID As Int64, _
                                                      ByVal startDate As Date, _
                                                      ByVal endDate As Date) As DataSet
        Dim returnValue As DataSet = Nothing  'default to "record not found"
        Dim ds As DataSet = Nothing
        Try
            ' Its rows are read by UpdateControlInfoValuesInSalesSummaryTable through the Date,
            ' ControlInfoID and TotalAmount columns.
            ds = RemittanceData.qryRENVATECRemittance_GetEntityFeeApplyControlInfoForDateRange(entityID, feeID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            returnValue = ds
        Else
            returnValue = Nothing
        End If
        Return returnValue
    End Function

#Region "Methods to support remittance"

    ''' <summary>
    ''' Gets a list of fees for the remittance summary
    ''' </summary>
    ''' <returns>Returns a collection of TransactionEntityFeeSummary objects</returns>
    Public Shared Function GetEntityFeeSummaryForDateRange(ByVal entityID As Int64, _
                                                           ByVal startDate As Date, _
                                                           ByVal endDate As Date) As TransactionEntityFeeSummaryCollection
        ' Returns one summary per EntityFee of the entity, in the order the fee list returns them;
        ' all per-fee database work happens in GetEntityFeeSummary.
        Dim tefsc As New TransactionEntityFeeSummaryCollection
        For Each ef In EntityFeeService.GetEntityFeeListByEntityID(entityID)
            Dim tefs As TransactionEntityFeeSummary = GetEntityFeeSummary(ef, startDate, endDate)
            tefsc.Add(tefs)
        Next
        Return tefsc
    End Function

    ''' <summary>
    ''' Populates the fee summary for the remittance unauthorised list
    ''' </summary>
    Public Shared Sub SetEntityFeeSummaryForDateRange(ByVal unauthorisedList As EntityRemittanceCollection, ByVal period As MxPeriod)
        Dim tefsc As New TransactionEntityFeeSummaryCollection
        ' The entity IDs are joined into one comma-separated string, so remittances for entities 5
        ' and 9 send "5,9" and fetch the fees of both entities in a single call.
        For Each ef In EntityFeeService.GetEntityFeeListByEntityList(String.Join(",", (From x As EntityRemittance In unauthorisedList Select id = x.EntityID.ToString()).ToArray()))
            Dim tefs As TransactionEntityFeeSummary = GetEntityFeeSummary(ef, period.StartDate, period.EndDate)
            ' The EntityId is stamped on each summary so it can be matched back to its remittance
            ' in the loop below.
            tefs.EntityId = ef.EntityID
            tefsc.Add(tefs)
        Next

        If tefsc Is Nothing Then Return

        For Each er As EntityRemittance In unauthorisedList
            ' The loop variable is copied into a local before the lambda on the next line uses it.
            Dim er1 = er
            Dim tefsc1 As New TransactionEntityFeeSummaryCollection()
            tefsc1.AddRange(tefsc.Where(Function(x) x.EntityId.Value = er1.EntityID).ToList())
            If tefsc1.Any() Then
                ' New summaries are appended to any that FeeSummaryList already holds, and
                ' FeeTotal is recalculated over the whole combined list.
                er1.FeeSummaryList.AddRange(tefsc1)
                er1.FeeTotal = TransactionEntityFeeSummaryService.CalculateFeeTotal(er1.FeeSummaryList).FeeTotal
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gets a list of fees for a particular entity for the remittance summary
    ''' </summary>
    ''' <returns>Returns a collection of TransactionEntityFeeSummary objects</returns>
    Private Shared Function GetEntityFeeSummary(ByVal ef As EntityFee, _
                                                ByVal startDate As Date, _
                                                ByVal endDate As Date) As TransactionEntityFeeSummary

        ' Starts from the Empty template, so the totals accumulated in SetEntityFeeSummaryTotals
        ' begin from the template's values.
        Dim tefs As New TransactionEntityFeeSummary(TransactionEntityFeeSummary.Empty)

        With tefs
            .EntityFeeID = ef.EntityFeeId
            .Title = ef.FeeTitle
            .DefaultRate = ef.Fee
            .FeeApplyObjectName = ef.FeeApplyObjectName
            ' Building the detail list also sets FeeApplyFormula and IsInConcession on tefs, so
            ' this step must run before IsInConcession is read below.
            .TransactionEntityFeeSummaryDetailList = GetEntityFeeSummaryDetailsForDateRange(tefs, ef.EntityID, ef.FeeID, startDate, endDate)
            SetEntityFeeSummaryTotals(tefs)
            ' By default the full fee total is set to be paid.
            .PayAmount = .FeeTotal
            ' The concession flag is written back onto the EntityFee the caller passed in.
            ef.IsInConcession = .IsInConcession
            ' Formatting runs last, after every total and PayAmount has been set.
            EntityFeeService.FormatFeeCurrencyValues(tefs)
        End With
        Return tefs
    End Function

    ''' <summary>
    ''' Adds each detail's net, tax and total onto the summary's existing values instead of
    ''' replacing them, so calling this twice on the same summary would double the totals.
    ''' </summary>
    Private Shared Sub SetEntityFeeSummaryTotals(ByVal feeSummary As TransactionEntityFeeSummary)
        With feeSummary
            For Each tefsd As TransactionEntityFeeSummaryDetail In .TransactionEntityFeeSummaryDetailList
                .FeeNetTotal += tefsd.FeeNetTotal
                .FeeTax += tefsd.FeeTax
                .FeeTotal += tefsd.FeeTotal
            Next
        End With
    End Sub

    Private Shared Function GetEntityFeeSummaryDetailsForDateRange(ByVal feeSummary As TransactionEntityFeeSummary, _
                                                                   ByVal entityID As Int64, _
                                                                   ByVal feeID As Int64, _
                                                                   ByVal startDate As Date, _
                                                                   ByVal endDate As Date) As TransactionEntityFeeSummaryDetailList

        Dim returnList As New TransactionEntityFeeSummaryDetailList
        Dim businessObject As TransactionEntityFeeSummaryDetail

        ' The table comes from the percentage path or the set-fee path, chosen by the fee type in
        ' GetEntityFeeDataForDateRange.
        Dim feeDT As DataTable = GetEntityFeeDataForDateRange(entityID, feeID, startDate, endDate)

        ' Only the percentage path adds a FeeApplyBase column; Columns.Item returns Nothing for a
        ' missing name, so set-fee summaries get an empty formula.
        feeSummary.FeeApplyFormula = If(feeDT.Columns.Item("FeeApplyBase") Is Nothing, String.Empty, feeDT.Columns.Item("FeeApplyBase").Expression)

        ' Each row becomes one detail. A single concessional row marks the whole summary as in
        ' concession, and nothing here sets the flag back to False.
        For Each dr As DataRow In feeDT.Rows
            businessObject = CreateBusinessObject(dr)
            If businessObject.IsInConcession Then
                feeSummary.IsInConcession = True
            End If
            returnList.Add(businessObject)
        Next

        Return returnList

    End Function

    ''' <summary>
    ''' Creates a fee summary detail from the values in the data row
    ''' </summary>
    Private Shared Function CreateBusinessObject(ByVal dr As DataRow) As TransactionEntityFeeSummaryDetail
        ' Every field is read with a fallback value. The date tries "Date" first, then
        ' "SalesSummaryDate" (the column the percentage path's rows are matched on), then
        ' DATE_NULL. The MinValue defaults are used where a column is missing from the table.
        Return New TransactionEntityFeeSummaryDetail(MxDataUtility.TryGetValueFromRow(dr, "Date", MxDataUtility.TryGetValueFromRow(dr, "SalesSummaryDate", MxConstants.DATE_NULL)), _
                                         MxDataUtility.TryGetValueFromRow(dr, "FeeApplyBase", Decimal.MinValue), _
                                         MxDataUtility.TryGetValueFromRow(dr, "CurrentFee", Double.MinValue), _
                                         MxDataUtility.TryGetValueFromRow(dr, "IsInConcession", False), _
                                         MxDataUtility.TryGetValueFromRow(dr, "ConcEntityFeeID", Long.MinValue), _
                                         MxDataUtility.TryGetValueFromRow(dr, "ConcStartDate", MxConstants.DATE_NULL), _
                                         MxDataUtility.TryGetValueFromRow(dr, "FeeNetTotal", Decimal.MinValue), _
                                         MxDataUtility.TryGetValueFromRow(dr, "FeeTax", Decimal.MinValue), _
                                         MxDataUtility.TryGetValueFromRow(dr, "FeeTotal", Decimal.MinValue))
    End Function

    ''' <summary>
    ''' Gets a list of fees for a particular entity for the remittance summary
    ''' </summary>
    Public Shared Function GetEntityFeeDataForDateRange(ByVal entityID As Int64, _
                                                         ByVal feeID As Int64, _
                                                         ByVal startDate As Date, _
                                                         ByVal endDate As Date) As DataTable
        ' Only the first EntityFee returned for this entity and fee pair decides the fee type and
        ' supplies the fee settings.
        Dim eflByEntityIDandFeeID As EntityFeeList = EntityFeeService.GetByEntityIDAndFeeID(entityID, feeID)

        ' If no EntityFee record exists, the method returns Nothing and no table is built.
        If eflByEntityIDandFeeID Is Nothing Then
            Return Nothing
        End If

        If eflByEntityIDandFeeID.Count <= 0 Then
            Return Nothing
        End If

        Dim ef As EntityFee = eflByEntityIDandFeeID(0)
        ' Percentage fees are built from the daily sales summaries, while set-amount fees are
        ' built from the fee detail rows. Any other fee type throws NotImplementedException, which
        ' this method does not catch.
        Select Case ef.FeeTypeID
            Case Fee.FeeTypeEnum.Percentage
                Return GetEntityFeeDataForDateRangeForPercentage(ef, startDate, endDate)
            Case Fee.FeeTypeEnum.SetAmount
                Return GetEntityFeeDataForDateRangeForSetFee(ef, startDate, endDate)
            Case Else
                Throw New NotImplementedException(String.Format("RemittanceService, GetEntityFeeDataForDateRange: Fee Type not defined {0}", ef.FeeTypeID))
        End Select
    End Function

    Private Shared Function GetEntityFeeDataForDateRangeForSetFee(ByVal entityFee As EntityFee, _
                                                        ByVal startDate As Date, _
                                                        ByVal endDate As Date) As DataTable

        Dim feeDT As DataTable
        ' The day count includes both ends of the range: a 31-day range has Days = 30, plus 1
        ' gives 31. The result is 0 only when endDate is one whole day before startDate, and that
        ' case falls back to a divisor of 1.
        Dim numberOfDaysInDateRange As Int32 = (endDate.Subtract(startDate).Days + 1)
        ' Spreads the set fee across the days, so with CurrentFee 310 over 31 days each row's
        ' FeeNetTotal is 10.
        Dim netTotalExpr As String = String.Format("CurrentFee/{0}", If(numberOfDaysInDateRange = 0, 1, numberOfDaysInDateRange))
        With entityFee
            ' Reads Tables(0) of the fee detail DataSet, the table named "table0".
            feeDT = ListEntityFeeDetailsForDateRangeAsDataSet(.EntityID, .FeeID, startDate, endDate).Tables(0)
            ' An expression column computes its value from CurrentFee on each row, and it must
            ' exist before the FeeTax and FeeTotal expressions that refer to it are added.
            feeDT.Columns.Add(New DataColumn("FeeNetTotal", Type.GetType("System.Decimal"), netTotalExpr))
            AddFeeTaxAndTotalColumnsToDataTable(feeDT, entityFee)
        End With

        Return feeDT

    End Function

    ''' <summary>
    ''' The order of steps matters here. The control info columns must exist before they are filled
    ''' and before the FeeApplyBase formula names them. CurrentFee and FeeApplyBase must exist
    ''' before the FeeNetTotal expression is added.
    ''' </summary>
    Private Shared Function GetEntityFeeDataForDateRangeForPercentage(ByVal entityFee As EntityFee, _
                                                         ByVal startDate As Date, _
                                                         ByVal endDate As Date) As DataTable

        Dim salesSummaryDT As DataTable
        ' Maps each ControlInfoID to the name of the column that holds its amounts; it is filled
        ' by AddControlInfoColumnsToSalesSummaryTable and read when the values are filled in.
        Dim controlInfoDict As New Dictionary(Of Int64, String)
        Dim controlInfoColl As FeeApplyObjectControlInfoList
        With entityFee
            salesSummaryDT = SalesSummaryService.ListByEntityDateRangeAsDataSet(.EntityID, startDate, endDate).Tables(0)
            controlInfoColl = FeeService.ListFeeApplyObjectControlInfo(.FeeApplyObjectID)
            AddControlInfoColumnsToSalesSummaryTable(salesSummaryDT, controlInfoDict, controlInfoColl)
            UpdateControlInfoValuesInSalesSummaryTable(salesSummaryDT, controlInfoDict, .EntityID, .FeeID, startDate, endDate)
            AddFeeApplyBaseColumnToSalesSummaryTable(salesSummaryDT, entityFee, controlInfoColl)
            AddFeeColumnToSalesSummaryTable(salesSummaryDT, entityFee, startDate, endDate)
            ' CurrentFee is a percentage here: a FeeApplyBase of 20000 at a CurrentFee of 2.5
            ' gives a FeeNetTotal of 20000 × 0.025 = 500.
            salesSummaryDT.Columns.Add(New DataColumn("FeeNetTotal", Type.GetType("System.Decimal"), "FeeApplyBase*(CurrentFee/100)"))
            AddFeeTaxAndTotalColumnsToDataTable(salesSummaryDT, entityFee)
        End With
        Return salesSummaryDT
    End Function

    Private Shared Sub AddFeeTaxAndTotalColumnsToDataTable(ByVal feeDT As DataTable, ByVal entityFee As EntityFee)
        ' The tax rate is refreshed from the tax code only when the FeeEntityTax setting is on for
        ' this entity; otherwise the Tax value already on the EntityFee is used.
        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.FeeEntityTax, entityFee.EntityID) Then
            entityFee.Tax = GetFeeTax(entityFee)
        End If
        ' The tax rate is written into the expression as a literal, and non-taxable fees use 0. A
        ' FeeNetTotal of 500 at a Tax of 10 gives a FeeTax of 50 and a FeeTotal of 550.
        feeDT.Columns.Add(New DataColumn("FeeTax", Type.GetType("System.Decimal"), String.Format("FeeNetTotal*({0}/100)", If(entityFee.IsFeeTaxable, entityFee.Tax, 0))))
        feeDT.Columns.Add(New DataColumn("FeeTotal", Type.GetType("System.Decimal"), "FeeNetTotal+FeeTax"))
    End Sub

    Private Shared Function GetFeeTax(ByVal entityFee As EntityFee) As Double
        ' Reads the EntityFee again from the service, and its TaxCode is used instead of the one
        ' on the object that was passed in.
        Dim eflfe As EntityFeeList = EntityFeeService.GetByEntityIDAndFeeID(entityFee.EntityID, entityFee.FeeID)
        Dim tax As Double = 0
        If eflfe Is Nothing Then Return tax
        If eflfe.Count <= 0 Then Return tax
        Dim ef As EntityFee = eflfe(0)
        ' Short.MinValue marks a fee with no tax code, and its tax stays 0.
        If ef.TaxCode <> Short.MinValue Then
            tax = TaxCodeService.GetTaxByTaxCodeID(ef.TaxCode).Tax
        End If
        Return tax
    End Function

    ''' <summary>
    ''' Adds the fee value for each salesSummaryDate to the salesSummaryDT
    ''' </summary>
    Private Shared Sub AddFeeColumnToSalesSummaryTable(ByVal salesSummaryDT As DataTable, ByVal entityFee As EntityFee, ByVal startDate As Date, ByVal endDate As Date)
        Dim row As DataRow = Nothing
        ' These are plain columns, filled row by row. Days with no matching fee detail keep DBNull
        ' in them.
        salesSummaryDT.Columns.Add(New DataColumn("CurrentFee", Type.GetType("System.Decimal")))
        salesSummaryDT.Columns.Add(New DataColumn("IsInConcession", Type.GetType("System.Boolean")))
        salesSummaryDT.Columns.Add(New DataColumn("ConcEntityFeeID", Type.GetType("System.Int64")))
        salesSummaryDT.Columns.Add(New DataColumn("ConcStartDate", Type.GetType("System.DateTime")))
        With entityFee
            ' Each fee detail is placed on the sales summary row for the same date; details for
            ' dates with no single matching sales summary row are dropped.
            For Each ef As EntityFee In ListEntityFeeDetailsForDateRange(.EntityID, .FeeID, startDate, endDate)
                row = GetSalesSummaryRow(ef.Date, salesSummaryDT)
                If row IsNot Nothing Then
                    row("CurrentFee") = ef.CurrentFee
                    row("IsInConcession") = ef.IsInConcession
                    row("ConcEntityFeeID") = ef.ConcEntityFeeID
                    row("ConcStartDate") = ef.ConcStartDate
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Adds the values for the fee formula to the day summary table
    ''' </summary>
    Private Shared Sub AddFeeApplyBaseColumnToSalesSummaryTable(ByVal salesSummaryDT As DataTable, ByVal entityFee As EntityFee, ByVal feeApplyControlInfoList As FeeApplyObjectControlInfoList)
        Dim formula As String = BuildFeeFormula(entityFee, feeApplyControlInfoList)
        ' The column's expression is evaluated on each row from the control info columns already
        ' in the table.
        Dim newColumn As New DataColumn("FeeApplyBase", Type.GetType("System.Decimal"), formula)
        salesSummaryDT.Columns.Add(newColumn)
    End Sub

    Private Shared Function BuildFeeFormula(ByVal entityFee As EntityFee, ByVal feeApplyControlInfoList As FeeApplyObjectControlInfoList) As String
        ' The entity fee's base formula comes first, and each control info item then adds or
        ' subtracts its column. A base "X" with items "Adj1" (subtract) and "Adj2" (add) gives
        ' "X-Adj1+Adj2".
        Dim formulaSB As New System.Text.StringBuilder(entityFee.FeeApplyObjectFormula)
        For Each info As FeeApplyObjectControlInfo In feeApplyControlInfoList
            formulaSB.Append(String.Format("{0}{1}", If(info.SubtractValue, "-", "+"), info.FormulaName))
        Next
        Return formulaSB.ToString
    End Function

    ''' <summary>
    ''' Adds a column for each control info and updates the controlInfoDict with the column details
    ''' </summary>
    ''' <param name="controlInfoDict">prepopulated Dictionary strucutre to be appended with control info details</param>
    Private Shared Sub AddControlInfoColumnsToSalesSummaryTable(ByVal salesSummaryDT As DataTable, ByVal controlInfoDict As Dictionary(Of Int64, String), ByVal feeApplyControlInfoList As FeeApplyObjectControlInfoList)
        For Each info As FeeApplyObjectControlInfo In feeApplyControlInfoList
            ' Each column is named by FormulaName, so names must be unique and must not clash with
            ' existing sales summary columns, or Columns.Add throws DuplicateNameException.
            salesSummaryDT.Columns.Add(info.FormulaName, Type.GetType("System.Decimal"))
            ' A repeated ControlInfoID makes Dictionary.Add throw ArgumentException.
            controlInfoDict.Add(info.ControlInfoID, info.FormulaName)
        Next
    End Sub

    Private Shared Sub UpdateControlInfoValuesInSalesSummaryTable(ByVal salesSummaryDT As DataTable, ByVal controlInfoDict As Dictionary(Of Int64, String), ByVal entityID As Int64, ByVal feeID As Int64, ByVal startDate As Date, ByVal endDate As Date)
        Dim row As DataRow = Nothing
        Dim currentDate, lastDate As Date?

        ' Consecutive rows with the same date reuse the sales summary row already looked up, and a
        ' new lookup is made only when the date changes. Rows in any date order still land
        ' correctly, just with more lookups.
        For Each itemRow As DataRow In ListEntityFeeApplyControlInfoForDateRange(entityID, feeID, startDate, endDate).Tables(0).Rows
            currentDate = CDate(itemRow("Date"))
            If currentDate Is Nothing Then
                row = Nothing
            Else
                If lastDate IsNot Nothing Then
                    If lastDate <> currentDate Then
                        row = GetSalesSummaryRow(currentDate.Value, salesSummaryDT)
                        lastDate = currentDate
                    End If
                Else
                    row = GetSalesSummaryRow(currentDate.Value, salesSummaryDT)
                    lastDate = currentDate
                End If
            End If
            If row IsNot Nothing Then
                ' The ControlInfoID must be a key in controlInfoDict, or the lookup throws
                ' KeyNotFoundException. A second row for the same date and control info overwrites
                ' the first value instead of adding to it.
                row(controlInfoDict(CType(itemRow("ControlInfoID"), Int64))) = CType(itemRow("TotalAmount"), Decimal)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Returns the day summary row for the salesSummaryDate
    ''' </summary>
    Private Shared Function GetSalesSummaryRow(ByVal lookupDate As Date, ByVal salesSummaryDT As DataTable) As DataRow
        ' The date is written as a round-trip "o" literal inside # delimiters for
        ' DataTable.Select.
        Dim selectedRows As DataRow() = salesSummaryDT.Select(String.Format("SalesSummaryDate=#{0}#", lookupDate.ToString("o")))
        ' Only an exact single match is returned; no match or duplicate dates give Nothing, and
        ' callers then skip that value.
        If selectedRows.Length = 1 Then
            Return selectedRows(0)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Methods to save data to the database"

    ''' <summary>
    ''' Fee totals are added first and invoice totals second into the same list keyed by
    ''' AccountsLinkID. Each total is added only when FeeSetting allows it, and bank details are
    ''' filled in once every item exists.
    ''' </summary>
    Public Shared Function GetRemittanceItemList(ByVal feeSummaryCollection As TransactionEntityFeeSummaryCollection, _
                                                 ByVal invoiceList As InvoiceList) As TransactionEntityPaymentSummaryCollection
        Dim remitList As New TransactionEntityPaymentSummaryCollection

        Dim feeSetting As FeeSetting = FeeService.GetFeeSetting()
        If feeSetting.IncludeFeesInPayment Then
            AddTotals(remitList, GenerateFeeSummaryTotalByBankAccount(feeSummaryCollection), RemittanceService.TotalType.FeeTotal)
        End If

        If feeSetting.IncludeInvoicesInPayment Then
            AddTotals(remitList, GenerateInvoiceTotalByBankAccount(invoiceList), RemittanceService.TotalType.InvoiceTotal)
        End If

        AddBankAccountDetails(remitList)
        Return remitList
    End Function

#Region "Bank account totals"

    ''' <summary>
    ''' Tells AddTotals whether a total goes into FeeTotal or InvoiceTotal.
    ''' </summary>
    Private Enum TotalType As Byte
        FeeTotal
        InvoiceTotal
    End Enum


    ''' <summary>
    ''' Running totals for one bank account: TotalDue is the full amount owed and PayAmount is the
    ''' part being paid.
    ''' </summary>
    Private Class BankAccountSummary

        Public Sub New(ByVal totalDue As Decimal, ByVal payAmount As Decimal)
            _totalDue = totalDue
            _payAmount = payAmount
        End Sub

#Region "Properties"

        Private _totalDue As Decimal
        Public Property TotalDue() As Decimal
            Get
                Return _totalDue
            End Get
            Set(ByVal value As Decimal)
                _totalDue = value
            End Set
        End Property

        Private _payAmount As Decimal
        Public Property PayAmount() As Decimal
            Get
                Return _payAmount
            End Get
            Set(ByVal value As Decimal)
                _payAmount = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Gets the total by bank account of the total of each invoice
    ''' </summary>
    ''' <param name="invoiceList">The collection of invoices</param>
    ''' <returns>A dictionary of the invoice totals keyed by bank account id</returns>
    Private Shared Function GenerateInvoiceTotalByBankAccount(ByVal invoiceList As InvoiceList) As Dictionary(Of Int64, BankAccountSummary)
        Dim totalByBankAccount As New Dictionary(Of Int64, BankAccountSummary)

        If invoiceList IsNot Nothing Then
            For Each invoice As Invoice In invoiceList
                AddInvoiceTotal(totalByBankAccount, invoice)
            Next
        End If

        Return totalByBankAccount
    End Function

    ''' <summary>
    ''' Adds the total of the invoice to the summary of invoice totals
    ''' </summary>
    ''' <param name="invoiceTotalByBankAccount">The list of invoice totals to update</param>
    ''' <param name="invoice">The next invoice to add to the summary</param>
    Private Shared Sub AddInvoiceTotal(ByVal invoiceTotalByBankAccount As Dictionary(Of Int64, BankAccountSummary), ByVal invoice As Invoice)
        ' Only matched invoices count, and unmatched invoices are left out of every total.
        If invoice.IsMatchedAsBoolean Then
            If invoiceTotalByBankAccount.ContainsKey(invoice.AccountsLinkID) Then
                ' Two matched invoices on the same account, with gross 100 and 250 and pay amounts
                ' 100 and 0, give a TotalDue of 350 and a PayAmount of 100.
                invoiceTotalByBankAccount(invoice.AccountsLinkID).TotalDue += invoice.TotalAmountGross
                invoiceTotalByBankAccount(invoice.AccountsLinkID).PayAmount += invoice.PayAmount
            Else
                invoiceTotalByBankAccount(invoice.AccountsLinkID) = New BankAccountSummary(invoice.TotalAmountGross, invoice.PayAmount)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Generates a collection of totals per bank account
    ''' </summary>
    Private Shared Function GenerateFeeSummaryTotalByBankAccount(ByVal summaryList As TransactionEntityFeeSummaryCollection) As Dictionary(Of Int64, BankAccountSummary)
        Dim totalByBankAccount As New Dictionary(Of Int64, BankAccountSummary)

        If summaryList IsNot Nothing Then
            For Each feeSummary As TransactionEntityFeeSummary In summaryList
                AddFeeTotal(totalByBankAccount, feeSummary)
            Next
        End If

        Return totalByBankAccount
    End Function

    ''' <summary>
    ''' Adds the feeSummary to the totals for a particular bank account.
    ''' </summary>
    Private Shared Sub AddFeeTotal(ByVal summaryListByBankAccount As Dictionary(Of Int64, BankAccountSummary), ByVal feeSummary As TransactionEntityFeeSummary)
        ' The bank account comes from the EntityFee, and summaries whose EntityFeeID finds no
        ' EntityFee are left out of every account total.
        Dim ef As EntityFee = EntityFeeService.GetByEntityFeeID(feeSummary.EntityFeeID)
        If ef IsNot Nothing Then
            Dim accountsLinkID As Int64 = ef.AccountsLinkID
            If summaryListByBankAccount.ContainsKey(accountsLinkID) Then
                summaryListByBankAccount(accountsLinkID).TotalDue += feeSummary.FeeTotal
                summaryListByBankAccount(accountsLinkID).PayAmount += feeSummary.PayAmount
            Else
                ' The first summary for an account creates its entry; later summaries for that
                ' account add onto it.
                summaryListByBankAccount(accountsLinkID) = New BankAccountSummary(feeSummary.FeeTotal, feeSummary.PayAmount)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the BSBNumber and BankAccountNumber for the AccountsLinkID
    ''' </summary>
    ''' <param name="remitList">The list of remittance items</param>
    Private Shared Sub AddBankAccountDetails(ByVal remitList As TransactionEntityPaymentSummaryCollection)
        Dim account As AccountsLink
        For Each item As TransactionEntityPaymentSummary In remitList
            ' Long.MinValue marks an item with no account, and such items keep empty bank details.
            If item.AccountsLinkID <> Long.MinValue Then
                With item
                    account = AccountsLinkService.GetByAccountsLinkID(.AccountsLinkID)
                    If account IsNot Nothing Then
                        ' The display text joins the institution and the account title with a
                        ' colon.
                        .BankAccount = String.Format("{0}: {1}", account.FinancialInstitution, account.BankAccountTitle)
                        .BSBNumber = account.BSBNumber
                        .BankAccountNumber = account.BankAccountNumber
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the totals to the appropriate collection of totals
    ''' </summary>
    ''' <param name="remitList">The working list of remittance items</param>
    ''' <param name="totalByBankAccount">The totals by bank account and total type</param>
    ''' <param name="totalType">The type of total to add to the remittance items</param>
    Private Shared Sub AddTotals(ByVal remitList As TransactionEntityPaymentSummaryCollection, ByVal totalByBankAccount As Dictionary(Of Int64, BankAccountSummary), ByVal totalType As TotalType)
        Dim total As BankAccountSummary
        Dim newItem As TransactionEntityPaymentSummary
        Dim key As Int64

        ' A Nothing dictionary adds nothing to the list.
        If totalByBankAccount Is Nothing Then
            Exit Sub
        End If

        For Each key In totalByBankAccount.Keys
            total = totalByBankAccount(key)
            ' Accounts with a zero PayAmount are skipped even when TotalDue is not zero, so a fee
            ' of 300 due with nothing paid makes no item.
            If total IsNot Nothing AndAlso total.PayAmount <> 0 Then
                ' The collection is looked up by AccountsLinkID. Fees and invoices for the same
                ' account share one item, which is created the first time that account appears.
                If Not remitList.Contains(key) Then
                    newItem = New TransactionEntityPaymentSummary(TransactionEntityPaymentSummary.Empty)
                    newItem.AccountsLinkID = key
                    remitList.Add(newItem)
                End If

                Select Case totalType
                    Case RemittanceService.TotalType.FeeTotal
                        remitList(key).FeeTotal += total.TotalDue
                    Case RemittanceService.TotalType.InvoiceTotal
                        remitList(key).InvoiceTotal += total.TotalDue
                End Select
                ' TotalDue and PayAmount add both kinds together: fees of 500 and invoices of 200
                ' on one account give a FeeTotal of 500, an InvoiceTotal of 200 and a TotalDue of
                ' 700.
                remitList(key).TotalDue += total.TotalDue
                remitList(key).PayAmount += total.PayAmount
            End If
        Next
    End Sub

#End Region

#Region "Current and Last periods"

    ''' <summary>
    ''' Returns the current period object for the date period selected.
    ''' This is the period following the last known closed remittance record.
    ''' If there are no remittance records, Nothing is returned.
    ''' </summary>
    Public Shared Function GetCurrentPeriod(ByVal entityID As Int64, ByVal periodType As PeriodDayService.PeriodType) As MxPeriod
        Dim lastKnownRemittance As EntityRemittance = EntityRemittanceService.GetLastKnownForEntityID(entityID)
        If lastKnownRemittance IsNot Nothing Then
            ' After a closed remittance, the current period is the one containing the day after
            ' its end date. An open remittance keeps its own period current, because the period is
            ' found from its end date itself.
            If lastKnownRemittance.IsClosed Then
                Return PeriodDayService.GetMxPeriodForDate(lastKnownRemittance.EndDate.Date.AddDays(1), periodType)
            Else
                Return PeriodDayService.GetMxPeriodForDate(lastKnownRemittance.EndDate.Date, periodType)
            End If
        End If

        ' If we got here, we did not find a 'last known' remittance for the entity.
        Return Nothing
    End Function

    Public Shared Function GetLastPeriodForToday(ByVal entityID As Int64, ByVal periodType As PeriodDayService.PeriodType) As MxPeriod
        Select Case periodType
            Case PeriodDayService.PeriodType.Week
                ' The local day for the entity, moved back 7 days, falls inside the previous week,
                ' which gives the last weekly period.
                Return PeriodDayService.GetMxPeriodForDate(EntityService.GetLocalEntityTime(entityID).Date.AddDays(-7), periodType)
            Case PeriodDayService.PeriodType.CalendarMonth
                ' Moving back one month from the entity's local day gives a date in the previous
                ' calendar month.
                Return PeriodDayService.GetMxPeriodForDate(EntityService.GetLocalEntityTime(entityID).Date.AddMonths(-1), periodType)
            Case Else
                ' Only week and calendar month periods are handled, and any other period type
                ' throws.
                Throw New NotImplementedException(String.Format("RemittanceService: GetLastPeriodForToday: Unknown period type: {0}", periodType))
        End Select
    End Function

    Public Shared Function GetCurrentPeriodForToday(ByVal entityID As Int64, ByVal periodType As PeriodDayService.PeriodType) As MxPeriod
        ' The entity's local date is used, so the current period follows the entity's own calendar
        ' day.
        Return PeriodDayService.GetMxPeriodForDate(EntityService.GetLocalEntityTime(entityID).Date, periodType)

    End Function

    ''' <summary>
    ''' The display text for each payment type comes from its EnumDescription attribute.
    ''' </summary>
    Public Enum PaymentType As Short
        <RENVATEC.Utilities.EnumDescription("Direct Debit")> DirectDebit = 1
        <RENVATEC.Utilities.EnumDescription("Cheque")> Cheque = 2
        <RENVATEC.Utilities.EnumDescription("EFT")> EFT = 3
    End Enum

#End Region

#End Region

#Region "Saving data from the services layer."

    ''' <summary>
    ''' Saves to the database. No checks are done on the items (ie. whether they are authorised or not), 
    ''' so it's the responsibility of the caller to prevent saving unauthorised items.
    ''' </summary>
    Public Shared Function SaveToDatabase(ByVal feeSummaryList As TransactionEntityFeeSummaryCollection, _
                                          ByVal invoiceList As InvoiceList, _
                                          ByVal remittanceItemList As TransactionEntityPaymentSummaryCollection, _
                                          ByVal entityRemittance As EntityRemittance, _
                                          ByVal authoriseFees As Boolean, _
                                          ByVal authoriseInvoices As Boolean, _
                                          ByVal authorisePayments As Boolean) As Boolean
        ' The transaction starts before the Try block so the Catch can roll it back.
        ' RepeatableRead keeps rows read inside the transaction from being changed by others until
        ' it ends.
        Dim tran As SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)

        Try

            ' The remittance totals are recalculated from the payment items before the remittance
            ' is saved, so the saved record carries them.
            EntityRemittanceService.UpdateTotals(entityRemittance, remittanceItemList)

            'Save the Entity Remittance
            EntityRemittanceService.InsertUpdate(entityRemittance, tran)

            'Save fee summaries
            If authoriseFees Then
                ' Fee summaries are saved only after the remittance record and in the same
                ' transaction, so if either save fails, neither is kept.
                TransactionEntityFeeSummaryService.SaveToDatabase(feeSummaryList, entityRemittance, tran)
            End If

            'Save payments
            If authorisePayments Then
                ' Payment items are saved only when payments are authorised, using the same
                ' remittance and transaction.
                TransactionEntityPaymentSummaryService.SaveToDatabase(remittanceItemList, entityRemittance, tran)
            End If

            ' The commit happens only after every requested save has succeeded.
            DataUtility.CommitTransaction(tran)

        Catch ex As Exception
            ' Any failure rolls back the whole transaction, including the remittance record,
            ' before the exception policy decides whether to rethrow.
            DataUtility.RollbackTransaction(tran)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return True
    End Function

#End Region

End Class
