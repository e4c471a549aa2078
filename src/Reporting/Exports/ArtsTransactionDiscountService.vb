' Serves ARTS transaction discount lists for exports by handing each call to a discount
' repository. The repository is looked up through the IoC container on first use and then kept for
' the life of the service instance. The service has no exception handling, so repository errors
' reach the caller.
Imports System

Imports System.Data.SqlClient


Namespace Reporting.Exports
Public Class ArtsTransactionDiscountService
    Implements Brinofen.Services.Interfaces.Reporting.Exports.IArtsTransactionDiscountService

#Region " Attributes "
    ''' <summary>
    ''' Nothing until the property below first runs, and after that it holds the resolved repository
    ''' for this instance.
    ''' </summary>
    Dim _artsTransactionDiscountRepository As Data.Core.Interfaces.Reporting.Exports.IArtsTransactionDiscountRepository
#End Region

#Region " Properties "

    Private ReadOnly Property ArtsTransactionDiscountRepository() As Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionDiscountRepository
        Get
            If _artsTransactionDiscountRepository Is Nothing Then
                ' Resolution happens only while the field is Nothing, so later calls reuse the
                ' same repository.
                _artsTransactionDiscountRepository = Brinofen.Common.IoC.Resolve(Of Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionDiscountRepository)()
            End If
            Return _artsTransactionDiscountRepository
        End Get
    End Property

#End Region

#Region " Public Shared Functions "

    Public Function GetArtsTransactionDiscountByTransactionSummaryId(ByVal transactionSummaryId As Int64) As BusinessObjects.Sales.TransactionDiscountList _
        Implements Interfaces.Reporting.Exports.IArtsTransactionDiscountService.GetArtsTransactionDiscountByTransactionSummaryId
        Return Me.ArtsTransactionDiscountRepository.GetArtsTransactionDiscountByTransactionSummaryId(transactionSummaryId)
        
    End Function

    ''' <summary>
    ''' The argument is named transactionSummaryId, but it is passed unchanged to the control-info
    ''' lookup.
    ''' </summary>
    Public Function GetArtsTransactionDiscountByTransactionControlInfo(ByVal transactionSummaryId As Int64) As BusinessObjects.Sales.TransactionDiscountList _
        Implements Interfaces.Reporting.Exports.IArtsTransactionDiscountService.GetArtsTransactionDiscountByTransactionControlInfo
        Return Me.ArtsTransactionDiscountRepository.GetArtsTransactionDiscountByTransactionControlInfo(transactionSummaryId)
        
    End Function

#End Region

End Class
End Namespace
