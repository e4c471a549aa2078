' Exposes three transaction summary queries: by business day, by a range of summary IDs within a
' report group, and by high-water mark up to an end date. Each one forwards its arguments
' unchanged to the same repository. That repository is resolved from the IoC container on first
' use and cached for the life of the instance.
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces.Reporting.Exports
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports
Imports Brinofen.BusinessObjects.Reporting.Exports

Namespace Reporting.Exports
    Public Class ArtsTransactionSummaryService
        Implements IArtsTransactionSummaryService

#Region "Variables"
        Private _artsTransactionSummaryRepository As IArtsTransactionSummaryRepository
#End Region

#Region "Properties"

        ''' <summary>
        ''' The repository is resolved on first access only and then stored in the field, so all
        ''' three queries on one instance share it.
        ''' </summary>
        Private ReadOnly Property ArtsTransactionSummaryRepository As IArtsTransactionSummaryRepository
            Get
                If _artsTransactionSummaryRepository Is Nothing Then
                    _artsTransactionSummaryRepository = Common.IoC.Resolve(Of IArtsTransactionSummaryRepository)()
                End If
                Return _artsTransactionSummaryRepository
            End Get
        End Property

#End Region

        Public Function GetTransactionSummaryByEntityAndDates(entityId As Long, businessDay As Date) As ArtsTransactionSummaryList Implements IArtsTransactionSummaryService.GetTransactionSummaryByEntityAndDates
            Return ArtsTransactionSummaryRepository.GetTransactionSummaryByEntityAndDates(entityId, businessDay)
        End Function

        ''' <summary>
        ''' The minimum and maximum summary IDs are passed through unchecked, so a reversed or empty
        ''' range is left for the repository to handle.
        ''' </summary>
        Public Function GetControlInfoTransactionByTransactionRange(entityId As Long, reportGroup As String, minTransactionSummaryId As Long, maxTransactionSummaryId As Long) As ArtsTransactionSummaryList Implements IArtsTransactionSummaryService.GetControlInfoTransactionByTransactionRange
            Return ArtsTransactionSummaryRepository.GetControlInfoTransactionByTransactionRange(entityId, reportGroup, minTransactionSummaryId, maxTransactionSummaryId)
        End Function

        ''' <summary>
        ''' This method has no access modifier, which makes it Public by default in a Visual Basic
        ''' class, like the other two.
        ''' </summary>
        Function GetTransactionSummaryByHighwatermark(entityId As Long, endDate As Date, XSLTManagerId As Long) As ArtsTransactionSummaryList Implements IArtsTransactionSummaryService.GetTransactionSummaryByHighwatermark
            Return ArtsTransactionSummaryRepository.GetTransactionSummaryByHighwatermark(entityId, endDate, XSLTManagerId)
        End Function
    End Class
End Namespace
