' Serves ARTS transaction payment lists for exports through a payment repository that is resolved
' lazily from the IoC container and cached per instance. Two lookups work per transaction and two
' build a tender summary for one entity's business day. The TransactionPayment variants also pass
' an export entity ID and an accounting system ID, and the ControlInfo variants do not. No
' exceptions are caught here.
Namespace Reporting.Exports
Public Class ArtsTransactionPaymentService
    Implements Brinofen.Services.Interfaces.Reporting.Exports.IArtsTransactionPaymentService

#Region " Attributes "
    ''' <summary>
    ''' Filled on first access of the property below and reused afterwards.
    ''' </summary>
    Dim _artsTransactionPaymentRepository As Data.Core.Interfaces.Reporting.Exports.IArtsTransactionPaymentRepository
#End Region

#Region " Properties "

    Private ReadOnly Property ArtsTransactionPaymentRepository() As Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionPaymentRepository
        Get
            If _artsTransactionPaymentRepository Is Nothing Then
                ' The container is asked only once for each service instance.
                _artsTransactionPaymentRepository = Brinofen.Common.IoC.Resolve(Of Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionPaymentRepository)()
            End If
            Return _artsTransactionPaymentRepository
        End Get
    End Property

#End Region

#Region " Public Services "

    ''' <summary>
    ''' All three IDs are forwarded in the same order they arrive in.
    ''' </summary>
    Public Function GetArtsTransactionPaymentByTransactionSummaryId(ByVal transactionSummaryId As Int64, ByVal exportEntityId As Int64, ByVal accSystemId As Int64) As BusinessObjects.Sales.TransactionPaymentList _
        Implements Interfaces.Reporting.Exports.IArtsTransactionPaymentService.GetArtsTransactionPaymentByTransactionSummaryId
        Return Me.ArtsTransactionPaymentRepository.GetArtsTransactionPaymentByTransactionSummaryId(transactionSummaryId, exportEntityId, accSystemId)
    End Function

    ''' <summary>
    ''' Only the transaction ID is passed here, so no export entity or accounting system narrows the
    ''' result.
    ''' </summary>
    Public Function GetArtsTransactionPaymentByTransactionControlInfo(ByVal transactionSummaryId As Int64) _
                                 As BusinessObjects.Sales.TransactionPaymentList Implements Interfaces.Reporting.Exports.IArtsTransactionPaymentService.GetArtsTransactionPaymentByTransactionControlInfo
        Return Me.ArtsTransactionPaymentRepository.GetArtsTransactionPaymentByTransactionControlInfo(transactionSummaryId)
    End Function

    ''' <summary>
    ''' Summarises tenders for a whole business day, not a single transaction, filtered by the
    ''' export entity and accounting system.
    ''' </summary>
    Public Function GetTenderSummaryFromTransactionPayment(ByVal entityId As Int64, ByVal businessDay As Date, ByVal exportEntityId As Int64, ByVal accSystemId As Int64) As BusinessObjects.Sales.TransactionPaymentList _
       Implements Interfaces.Reporting.Exports.IArtsTransactionPaymentService.GetTenderSummaryFromTransactionPayment
        Return Me.ArtsTransactionPaymentRepository.GetTenderSummaryFromTransactionPayment(entityId, businessDay, exportEntityId, accSystemId)
    End Function

    ''' <summary>
    ''' Takes the same day-level summary from control info, using only the entity and the business
    ''' day.
    ''' </summary>
    Public Function GetTenderSummaryFromTransactionControlInfo(ByVal entityId As Int64, ByVal businessDay As Date) _
                                As BusinessObjects.Sales.TransactionPaymentList _
    Implements Interfaces.Reporting.Exports.IArtsTransactionPaymentService.GetTenderSummaryFromTransactionControlInfo
        Return Me.ArtsTransactionPaymentRepository.GetTenderSummaryFromTransactionControlInfo(entityId, businessDay)
    End Function

#End Region

End Class
End Namespace
