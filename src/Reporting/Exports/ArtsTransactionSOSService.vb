' Returns speed-of-service lists for one transaction summary by delegating to a speed-of-service
' repository. The repository is resolved through the IoC container on first use and cached in a
' field. Repository exceptions pass straight to the caller.
Namespace Reporting.Exports

Public Class ArtsTransactionSOSService
    Implements Brinofen.Services.Interfaces.Reporting.Exports.IArtsTransactionSOSService

#Region " Attributes "
    Dim _artsSpeedOfServiceRepository As Data.Core.Interfaces.Reporting.Exports.IArtsSpeedOfServiceRepository
#End Region

#Region " Properties "

    Private ReadOnly Property ArtsSpeedOfServiceRepository() As Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsSpeedOfServiceRepository
        Get
            If _artsSpeedOfServiceRepository Is Nothing Then
                ' Resolved only while the field is Nothing, after which the cached repository is
                ' reused.
                _artsSpeedOfServiceRepository = Brinofen.Common.IoC.Resolve(Of Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsSpeedOfServiceRepository)()
            End If
            Return _artsSpeedOfServiceRepository
        End Get
    End Property

#End Region


#Region " Public Shared Functions "

    Public Function GetSOSByTransactionSummaryID(ByVal transactionSummaryId As Int64) As BusinessObjects.Reporting.Exports.ArtsSpeedOfServiceList _
        Implements Interfaces.Reporting.Exports.IArtsTransactionSOSService.GetSOSByTransactionSummaryID

        ' The repository's list is returned directly, without copying or filtering.
        Return Me.ArtsSpeedOfServiceRepository.GetSOSByTransactionSummaryID(transactionSummaryId)

    End Function

#End Region

End Class
End Namespace
