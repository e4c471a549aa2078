Namespace Interfaces.Reporting.Exports
    Public Interface IArtsTransactionSOSService
        ''' <summary>
        ''' Takes one Int64 summary id and returns an ArtsSpeedOfServiceList.
        ''' </summary>
        Function GetSOSByTransactionSummaryID(transactionSummaryId As Int64) As BusinessObjects.Reporting.Exports.ArtsSpeedOfServiceList
    End Interface
End Namespace
