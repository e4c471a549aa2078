Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Exports

    Public Interface IArtsSpeedOfServiceRepository
        ''' <summary>
        ''' Returns speed of service rows for a single transaction summary id as an
        ''' ArtsSpeedOfServiceList.
        ''' </summary>
        Function GetSOSByTransactionSummaryID(ByVal transactionSummaryId As Long) As BusinessObjects.Reporting.Exports.ArtsSpeedOfServiceList
    End Interface

End Namespace
