Imports System.Data.SqlClient

Namespace Global.Brinofen.Common.Contracts

    Public Interface ITablePurgeInfoRepository
        Function GetAnnualItems() As IList(Of TablePurgeInfo)
    End Interface

End Namespace
