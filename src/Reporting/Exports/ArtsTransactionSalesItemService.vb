' Returns the POS sales items for one transaction summary by passing every argument unchanged to a
' repository. The repository is resolved from the IoC container once per service instance and
' reused after that.
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces.Reporting.Exports
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports
Imports Brinofen.BusinessObjects.Reporting.Exports
Namespace Reporting.Exports
    Public Class ArtsTransactionSalesItemService
        Implements IArtsTransactionSalesItemService

#Region "Variables"
        Private _artsTransactionSalesItemRepository As IArtsTransactionSalesItemRepository
#End Region

#Region "Properties"

        ''' <summary>
        ''' The field is filled on first access only, so later calls on the same instance reuse the
        ''' repository that was resolved first.
        ''' </summary>
        Private ReadOnly Property ArtsTransactionSalesItemRepository As IArtsTransactionSalesItemRepository
            Get
                If _artsTransactionSalesItemRepository Is Nothing Then
                    _artsTransactionSalesItemRepository = Common.IoC.Resolve(Of IArtsTransactionSalesItemRepository)()
                End If
                Return _artsTransactionSalesItemRepository
            End Get
        End Property

#End Region

        ''' <summary>
        ''' No argument is checked or changed here, and the repository's list is returned as is.
        ''' </summary>
        Public Function GetPosSalesItemByEntityIDTransactionSummaryID(transactionSummaryId As Long, entityId As Long, transactionDate As Date, exportEntityID As Long, accSystemID As Long) As ArtsPosSalesItemList Implements IArtsTransactionSalesItemService.GetPosSalesItemByEntityIDTransactionSummaryID
            Return ArtsTransactionSalesItemRepository.GetPosSalesItemByEntityIDTransactionSummaryID(transactionSummaryId, entityId, transactionDate, exportEntityID, accSystemID)
        End Function

    End Class
End Namespace
