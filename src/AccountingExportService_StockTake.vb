' Cash variance and weekly stocktake (inventory) GL exports. Cash variance rows come straight from
' one query. The inventory export walks each entity in the export list, runs a stocktake check for
' it, and either writes that store's stocktake rows or emails the list of flagged items and leaves
' the store out. Both sections write two balancing rows per nonzero record and advance the shared
' counter i by two each time.
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Partial Public Class AccountingExportService

    ''' <summary>
    ''' Stand-alone cash variance export. It writes the header only when rows exist.
    ''' </summary>
    Public Shared Function ExportstringFinanceOneCashVariance(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByRef fileName As String) As String
        Dim lngDocumentID As Long = 0
        fileName = ""
        Dim ret As String = ""
        Dim i As Integer = 0

        Dim sb As New System.Text.StringBuilder

        ExportStringFinanceOnceSetup_GeneralLedger(exportEntityID, endDate, lngDocumentID, fileName)
        If lngDocumentID > 0 And fileName <> "" Then
            ret = ExportstringGetFinanceOneCashVariance(exportEntityID, accSystemID, startDate, endDate, entityList, lngDocumentID, i)
            If ret <> "" Then
                sb.Append(FinanceOneGeneralLedgerHeader)
                sb.Append(ret)
            End If
        End If

        ExportstringFinanceOneCashVariance = sb.ToString
    End Function

    ''' <summary>
    ''' Stand-alone inventory export with the same gating. endDate dates both the file name and
    ''' every row.
    ''' </summary>
    Public Shared Function ExportstringFinanceOneInventory(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByRef fileName As String) As String

        Dim lngDocumentID As Long = 0
        fileName = ""
        Dim ret As String = ""
        Dim i As Integer = 0

        Dim sb As New System.Text.StringBuilder

        ExportStringFinanceOnceSetup_GeneralLedger(exportEntityID, endDate, lngDocumentID, fileName)
        If lngDocumentID > 0 And fileName <> "" Then
            ret = ExportstringGetFinanceOneInventory(exportEntityID, accSystemID, startDate, endDate, entityList, lngDocumentID, i)
            If ret <> "" Then
                sb.Append(FinanceOneGeneralLedgerHeader)
                sb.Append(ret)
            End If
        End If

        ExportstringFinanceOneInventory = sb.ToString
    End Function

    Public Shared Function ExportstringGetFinanceOneCashVariance(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String,
                                            ByVal documentID As Int64, ByRef i As Integer) As String

        ' Passes entityID 0, so entityList does the filtering.
        Dim exportList As AccountExportCashVarianceList = CashVariance_Reader(exportEntityID, accSystemID, startDate, endDate, 0, entityList)

        If exportList Is Nothing OrElse exportList.Count <= 0 Then

            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues,
                              0, "AccountingExportService: exportstringGetFinanceOneCashVariance", Nothing,
                              "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Dim s As String
        For Each AccountExport As Brinofen.BusinessObjects.AccountExportCashVariance In exportList
            ' Records with zero variance produce no rows.
            If AccountExport.CashVariance <> 0 Then
                s = ExportFinanceOneLineCashVariance(documentID, i, AccountExport)
                sb.Append(s)
            End If
        Next

        ExportstringGetFinanceOneCashVariance = sb.ToString
    End Function

    Public Shared Function ExportstringGetFinanceOneInventory(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entities As String,
                                            ByVal documentID As Int64, ByRef i As Integer) As String
        Dim sb As New System.Text.StringBuilder

        ' Stores come from the entity lookup rather than straight from the entities string, so
        ' only entities that the lookup returns for this export and accounting system are
        ' processed.
        Dim entityList As SimpleEntityList = AccountingExportService.ListEntityListInExport(exportEntityID, accSystemID, entities)

        If entityList Is Nothing OrElse entityList.Count <= 0 Then

            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues,
                              0, "AccountingExportService: exportstringGetFinanceOneInventory", Nothing,
                              "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        ' All stores go into one document. They share documentID and continue i, and a store that
        ' fails the check adds "".
        For Each Entity As SimpleEntity In entityList

            sb.Append(GetFinanceOneWeeklyStockTakeByEntity(exportEntityID, accSystemID, startDate, endDate, Entity.EntityID, documentID, i))

        Next

        ExportstringGetFinanceOneInventory = sb.ToString
    End Function

    ''' <summary>
    ''' The check's DataSet comes back ByRef, so when the check fails its rows become the email
    ''' content. A store that fails the check contributes no export rows.
    ''' </summary>
    Private Shared Function GetFinanceOneWeeklyStockTakeByEntity(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Long,
                                       ByVal documentID As Int64, ByRef i As Integer) As String

        Dim ds As DataSet = Nothing
        Dim result As String = ""
        Dim errorText As String = ""
        Dim entityName As String = ""
        If WeeklyStockTakeCheck(entityID, endDate, ds) Then

            result = ExportstringGetFinanceOneWeeklyStockake(exportEntityID, accSystemID, startDate, endDate, entityID, documentID, i)

        Else

            errorText = AddToErrorStocktake(ds, entityName)

            ' An empty error text sends no email and the store is skipped quietly. This is the
            ' case when the check returned no DataSet or no rows.
            If errorText <> "" Then

                EMailStocktakeErrors(errorText, endDate, entityID, entityName)

            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Writes one line per flagged item as "Entity, ItemID, ItemCode, Description", reading only
    ''' Tables(0). entityName is taken from the first row's Entity column, or left empty when there
    ''' is no DataSet or no row.
    ''' </summary>
    Private Shared Function AddToErrorStocktake(ByVal ds As DataSet, ByRef entityName As String) As String
        Dim sb As New System.Text.StringBuilder

        If ds Is Nothing Then
            entityName = String.Empty
            Return sb.ToString
        End If

        For Each row As DataRow In ds.Tables(0).Rows

            sb.AppendFormat("{0}, {1}, {2}, {3}", row.Item("Entity"), row.Item("ItemID"), row.Item("ItemCode"), row.Item("Description"))
            sb.AppendLine()

        Next

        If ds.Tables(0).Rows.Count > 0 Then
            entityName = ds.Tables(0).Rows(0).Item("Entity")
        Else
            entityName = String.Empty
        End If

        Return sb.ToString

    End Function

    Private Shared Function ExportstringGetFinanceOneWeeklyStockake(ByVal exportEntityID As Int64, ByVal accSystemID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Int64,
                                  ByVal documentID As Int64, ByRef i As Integer) As String
        ' Reads the stocktake for this entityID only. When there is nothing, it logs and returns
        ' "".
        Dim exportList As AccountExportWeeklyStocktakeList = WeeklyStockTake_Reader(exportEntityID, accSystemID, startDate, endDate, entityID)
        If exportList Is Nothing OrElse exportList.Count <= 0 Then
            MxLogger.LogError(MxLogger.LogCategory.Business, MxLogger.EventId.DbQueryReturnedNoValues, 0, "AccountingExportService: exportstringGetFinanceOneWeeklyStockake", Nothing, _
                        "No records to export for EntityID:[{0}] AccSystemID:[{1}] StartDate:[{2:yyyy-MMM-dd HH:mm:ss}] EndDate:[{3:yyyy-MMM-dd HH:mm:ss}]", exportEntityID, accSystemID, startDate, endDate)

            Return ""
        End If

        Dim sb As New System.Text.StringBuilder
        Dim s As String
        For Each AccountExport As Brinofen.BusinessObjects.AccountExportWeeklyStocktake In exportList
            ' Records whose adjusted stock value is zero add nothing.
            If AccountExport.TotalAdjustedStockValue <> 0 Then
                s = ExportFinanceOneLineWeeklyStockTake(documentID, i, AccountExport, endDate)
                sb.Append(s)
            End If
        Next

        ExportstringGetFinanceOneWeeklyStockake = sb.ToString
    End Function

    ''' <summary>
    ''' Writes two rows for a variance V. The register-errors account gets -V with the entity cost
    ''' centre, and cash clearing gets +V with the state code. Example: V = -2.50 gives register
    ''' errors 2.50 and cash clearing -2.50. i is incremented before each row.
    ''' </summary>
    Private Shared Function ExportFinanceOneLineCashVariance(ByVal documentID As Int64, ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExportCashVariance) As String
        Dim accountLine As New System.Text.StringBuilder
        i = i + 1

        accountLine.AppendFormat(appendFormat, documentID, AccountExport.TransactionDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.eCompanyNumber,
                                    AccountExport.eCountryCode, AccountExport.eBrandID, AccountExport.eCostCenter, AccountExport.glRegisterErrorsAccountNumber, AccountExport.CashVariance * -1, CASHVARIANCENARRATIVE, AccountExport.TransactionDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()

        i = i + 1
        accountLine.AppendFormat(appendFormat, documentID, AccountExport.TransactionDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.eCompanyNumber,
                                    AccountExport.eCountryCode, AccountExport.eBrandID, AccountExport.eStateCode, AccountExport.glCashClearingAccountNumber, AccountExport.CashVariance, CASHVARIANCENARRATIVE, AccountExport.TransactionDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()
        ExportFinanceOneLineCashVariance = accountLine.ToString

    End Function

    ''' <summary>
    ''' Rows are dated endDate rather than a transaction date, in both DDATE1 and the narrative. For
    ''' an adjusted value T, stock movement gets -T with the entity cost centre and inventory gets
    ''' +T with HGOF; for example, T = 300 gives -300 and 300.
    ''' </summary>
    Private Shared Function ExportFinanceOneLineWeeklyStockTake(ByVal documentID As Int64, ByRef i As Integer, ByVal AccountExport As Brinofen.BusinessObjects.AccountExportWeeklyStocktake, ByVal endDate As Date) As String
        Dim accountLine As New System.Text.StringBuilder

        'stock movement account
        i = i + 1
        accountLine.AppendFormat(appendFormat, documentID, endDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.eCompanyNumber,
                                    AccountExport.eCountryCode, AccountExport.eBrandID, AccountExport.eCostCenter, AccountExport.glStockMovementAccountNumber, AccountExport.TotalAdjustedStockValue * -1, WEEKLYSTOCKTAKENARRATIVE, endDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()

        'inventory account
        i = i + 1
        accountLine.AppendFormat(appendFormat, documentID, endDate, DENTITYTYPE, i, LNEDETAILTYPE, AccountExport.eCompanyNumber,
                                    AccountExport.eCountryCode, AccountExport.eBrandID, HGOF, AccountExport.glInventoryAccountNumber, AccountExport.TotalAdjustedStockValue, WEEKLYSTOCKTAKENARRATIVE, endDate,
                                    LUSERFLD1, BIMPNAME_GL, BSTATUS)
        accountLine.AppendLine()
        ExportFinanceOneLineWeeklyStockTake = accountLine.ToString
    End Function

    ''' <summary>
    ''' Returns True only when the check query gives a valid DataSet whose first table has no rows.
    ''' Any rows are reported by the caller as uncounted items. ds is handed back in both cases.
    ''' </summary>
    Public Shared Function WeeklyStockTakeCheck(ByVal entityID As Long, ByVal endDate As Date, ByRef ds As DataSet) As Boolean

        Dim result As Boolean = False

        Try
            ds = AccountingExportData.qryMMSAccountExport_WeeklyStockTakeCheck(entityID, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As System.Exception
            ' When the policy swallows an exception, ds keeps the value the caller passed in,
            ' which is Nothing from GetFinanceOneWeeklyStockTakeByEntity.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' AndAlso keeps Tables(0) from being read when the DataSet fails the validity check.
        If ServicesUtility.DataSetValid(ds) AndAlso ds.Tables(0).Rows.Count = 0 Then
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' Subject is "&lt;entityName&gt; Account Export Stocktake Errors at &lt;endDate as
    ''' dd/MM/yyyy&gt;". The body says the store was left out of the export for endDate, then lists
    ''' the items, and the message goes out as a BatchScriptFailure notification for entityID.
    ''' </summary>
    Private Shared Sub EMailStocktakeErrors(ByVal errorList As String, ByVal endDate As Date, ByVal entityID As Long, ByVal entityName As String)

        Dim msgSubject As New Text.StringBuilder

        msgSubject.AppendFormat("{0}{1}{2:dd/MM/yyyy}", entityName, " Account Export Stocktake Errors at ", endDate)
        Dim msgBody As New Text.StringBuilder
        msgBody.Append("The following items are set to weekly stocktake but have not been counted.")
        msgBody.AppendLine()
        msgBody.AppendLine()
        msgBody.Append("This store has not been included in the stocktake export for: ")
        msgBody.Append(Format(endDate, "dd-MMM-yyyy"))
        msgBody.AppendLine()
        msgBody.AppendLine()
        msgBody.Append(errorList)

        AutoNotificationService.SendAutoNotificationByNoticeType(BusinessObjects.AutoNotification.AutoNotificationType.BatchScriptFailure, msgSubject.ToString, msgBody.ToString, 0, entityID)

    End Sub


End Class
