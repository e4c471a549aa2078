' Base for auditable items. Audit runs the subclass's AuditDetails, which writes child rows and
' returns how many it wrote, and only a positive count sets the parent's HasChildren flag inside
' the given transaction. Subclass constructors set ItemToAudit, and it must hold its AuditID
' before Audit runs.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Public MustInherit Class AuditableItemBase
    Implements Brinofen.Data.Cash.Interfaces.IAuditableItemData
    Private _itemToAudit As AuditItem

    Public Property ItemToAudit As AuditItem
        Get
            Return _itemToAudit
        End Get
        Protected Set(ByVal value As AuditItem)
            _itemToAudit = value
        End Set
    End Property

    Protected MustOverride Function AuditDetails() As Integer
    Public MustOverride Function GetDetails(ByVal auditID As Long) As System.Data.DataSet
    Public MustOverride Function GetColumnNames() As System.Collections.Generic.List(Of String)
    Public MustOverride Function GetHeaderNames() As System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Defaults to False; the list-backed subclasses override it to report whether their child list
    ''' is non-empty.
    ''' </summary>
    Public Overridable ReadOnly Property HasChildrenBeforeInsert As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub Audit(ByVal transaction As SqlTransaction)

        Dim detailCount As Integer = AuditDetails()

        If detailCount > 0 Then
            AuditService.UpdateHasChildren(ItemToAudit.AuditID, True, transaction)
        End If

    End Sub

    Public Overridable ReadOnly Property UseDetailCellFormatting As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' By default each cell is returned unchanged; per-column formatting comes only from subclasses
    ''' that override this.
    ''' </summary>
    Public Overridable Shadows Function FormatCellData(ByVal rawData As String, ByVal columnIndex As Integer) _
        As String
        Return rawData
    End Function
End Class
