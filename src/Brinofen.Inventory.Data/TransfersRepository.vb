Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class TransfersRepository
        Implements Brinofen.Inventory.Data.Interfaces.ITransfersRepository
    End Class

End Namespace
