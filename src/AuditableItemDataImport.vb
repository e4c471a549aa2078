' Audits a data import as child records under one audit item and shapes them for display.
' AuditDetails stamps each import record with the parent's AuditID before inserting it, and
' GetDetails reads the records back by that ID. The column and header lists are positional pairs,
' and FormatCellData uses the same positions to turn the three code columns into enum
' descriptions.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

Public Class AuditableItemDataImport
    Inherits AuditableItemBase
    Private _dataImportItems As AuditDataImportList

    Public Sub New(ByVal item As AuditItem, ByVal importItems As AuditDataImportList)
        ItemToAudit = item
        _dataImportItems = importItems
    End Sub

    ''' <summary>
    ''' Returns the number inserted so Audit can flag the parent; a list that is Nothing or empty
    ''' gives 0.
    ''' </summary>
    Protected Overrides Function AuditDetails() As Integer
        If _dataImportItems IsNot Nothing AndAlso _dataImportItems.Count > 0 Then
            For Each importItem As AuditDataImport In _dataImportItems
                importItem.AuditID = ItemToAudit.AuditID
                AuditService.AuditDataImportInsert(importItem)
            Next
            Return _dataImportItems.Count
        Else
            Return 0
        End If

    End Function

    Public Overrides Function GetDetails(ByVal auditId As Long) As System.Data.DataSet
        Return AuditService.AuditDataImportListByAuditId(auditId)
    End Function

    Public Overrides Function GetColumnNames() As System.Collections.Generic.List(Of String)
        ' Indexes 1 to 3 here are the code columns that FormatCellData converts, so reordering
        ' this list changes which columns get formatted.
        Return New List(Of String) From {"RecordNumber", "DataImportTypeID", "DataImportEventTypeID", "DataImportOperationID", "AuditDetails"}
    End Function

    Public Overrides Function GetHeaderNames() As System.Collections.Generic.List(Of String)
        ' Headers come from the HeaderNames descriptions in the same order as GetColumnNames. For
        ' example, index 1 shows "Import Type" above DataImportTypeID.
        Return New List(Of String) From {EnumUtils(Of HeaderNames).GetDescription(HeaderNames.RecordNumber),
         EnumUtils(Of HeaderNames).GetDescription(HeaderNames.ImportType),
         EnumUtils(Of HeaderNames).GetDescription(HeaderNames.EventType),
         EnumUtils(Of HeaderNames).GetDescription(HeaderNames.Operation),
         EnumUtils(Of HeaderNames).GetDescription(HeaderNames.Details)
        }
    End Function

    Public Overrides ReadOnly Property HasChildrenBeforeInsert As Boolean
        Get
            Return (_dataImportItems IsNot Nothing AndAlso _dataImportItems.Count > 0)
        End Get
    End Property

    Public Overrides ReadOnly Property UseDetailCellFormatting As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Columns 1 to 3 hold numeric codes that are turned into enum descriptions. CByte throws
    ''' on text that is not a number or is outside 0–255. Every other column passes through
    ''' unchanged.
    ''' </summary>
    Public Overrides Function FormatCellData(rawData As String, ByVal columnIndex As Integer) As String

        ' For example, columnIndex 2 with rawData "3" becomes CByte 3 and returns the
        ' DataImportEventType description for that value. columnIndex 0 or 4 returns the text as
        ' given.
        Select Case columnIndex
            Case 1
                Return EnumUtils(Of ImportService.DataImportType).GetDescription(CByte(rawData))
            Case 2
                Return EnumUtils(Of ImportService.DataImportEventType).GetDescription(
                        CByte(rawData))
            Case 3
                Return EnumUtils(Of ImportService.ImportOperation).GetDescription(CByte(rawData))
            Case Else

                Return rawData
        End Select
    End Function

    ''' <summary>
    ''' Each description is the header shown, and the members are used in the order GetHeaderNames
    ''' lists them.
    ''' </summary>
    Friend Enum HeaderNames
        <EnumDescription("Record Number")> RecordNumber
        <EnumDescription("Import Type")> ImportType
        <EnumDescription("Event Type")> EventType
        <EnumDescription("Operation")> Operation
        <EnumDescription("Details")> Details
    End Enum
End Class
