Imports System.Data.SqlClient
Imports Brinofen.Common.Interfaces.Model

Namespace Global.Brinofen.Common.Contracts

    Public Interface ITablePurgeInfoRepository
        Function GetAnnualItems() As IList(Of TablePurgeInfo)
    End Interface

End Namespace
