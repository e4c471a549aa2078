Imports System.Data.SqlClient
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Partial Public Class TransactionCashTotalService


End Class
