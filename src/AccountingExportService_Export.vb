' Entry points that each draw a GL document number and file name, then join one or more section
' builders into a single CSV under one header. Sections in the same document get the same document
' number and the same counter i, so LINEIDs run on across them. Each header is two lines: the
' batch format line and the GL or AR column list.
Imports Brinofen.Data
Partial Public Class AccountingExportService

    ' FINANCE ONE Export - Wrapper call to glSales, glStore, glPettyCash Exports 
    Public Shared Function ExportstringFinanceOneSales(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entities As String, ByRef fileName As String) As String

        Dim lngDocumentID As Long = 0
        fileName = ""
        Dim strText As String = ""
        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder
        ExportStringFinanceOnceSetup_GeneralLedger(exportEntityID, endDate, lngDocumentID, fileName)
        ' The header is added only when rows exist, so an empty period returns "" even though a
        ' number and a file name were used up.
        If lngDocumentID > 0 And fileName <> "" Then
            strText = ExportStringGetFinanceOneGLByAccountCateringOther(exportEntityID, accSystemID, startDate, endDate, entities, lngDocumentID, i)
            If strText <> "" Then
                sb.Append(FinanceOneGeneralLedgerHeader)
                sb.Append(strText)
            End If
        End If
        Return sb.ToString
    End Function

    Public Shared Function ExportstringFinanceOneStoreTransfer(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByRef fileName As String) As String

        Dim lngDocumentID As Long = 0
        fileName = ""
        Dim strText As String = ""
        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder
        ExportStringFinanceOnceSetup_GeneralLedger(exportEntityID, endDate, lngDocumentID, fileName)
        If lngDocumentID > 0 And fileName <> "" Then
            ' Company transfers come first, and they alone decide whether the header is written.
            ' Franchisee transfer rows are appended after them and continue i.
            strText = ExportstringGetFinanceOneStoreTransfer(exportEntityID, accSystemID, startDate, endDate, 0, lngDocumentID, i)
            If strText <> "" Then
                sb.Append(FinanceOneGeneralLedgerHeader)
                sb.Append(strText)
            End If
            strText = ExportstringGetFinanceOneFranchiseeTransfer(exportEntityID, accSystemID, startDate, endDate, 0, lngDocumentID, i)
            If strText <> "" Then
                sb.Append(strText)
            End If
        End If
        Return sb.ToString
    End Function

    Public Shared Function ExportstringFinanceOneGeneralLedger(ByVal exportEntityID As Int64, ByVal accSystemID As Int64,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal entityList As String, ByRef fileName As String) As String

        Dim lngDocumentID As Long = 0
        fileName = ""
        Dim strText As String = ""
        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder

        ' Unlike the single-section exports, this one writes the header as soon as setup succeeds,
        ' so it can return a header with no rows.
        ExportStringFinanceOnceSetup_GeneralLedger(exportEntityID, endDate, lngDocumentID, fileName)
        If lngDocumentID > 0 And fileName <> "" Then
            sb.Append(FinanceOneGeneralLedgerHeader)

            ' Order matters here: sales, then petty cash, then cash variance, each one continuing
            ' LINEID from the one before.
            strText = ExportStringGetFinanceOneGLByAccountCateringOther(exportEntityID, accSystemID, startDate, endDate, entityList, lngDocumentID, i)
            If strText <> "" Then
                sb.Append(strText)
            End If
            strText = ExportstringGetFinanceOnePettyCash(exportEntityID, accSystemID, startDate, endDate, entityList, lngDocumentID, i)
            If strText <> "" Then
                sb.Append(strText)
            End If
            strText = ExportstringGetFinanceOneCashVariance(exportEntityID, accSystemID, startDate, endDate, entityList, lngDocumentID, i)
            If strText <> "" Then
                sb.Append(strText)
            End If
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' GL header whose 15 columns match the fields written by appendFormat.
    ''' </summary>
    Public Shared Function FinanceOneGeneralLedgerHeader() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(financeOneFirstLine)
        sb.AppendLine()
        sb.Append(financeOneSecondLineGL)
        sb.AppendLine()
        Return sb.ToString
    End Function

    ''' <summary>
    ''' AR header whose 18 columns match the fields written by the AR row builder.
    ''' </summary>
    Public Shared Function FinanceOneAccountsReceivableHeader() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(financeOneFirstLine)
        sb.AppendLine()
        sb.Append(financeOneSecondLineAR)
        sb.AppendLine()
        Return sb.ToString
    End Function

End Class
