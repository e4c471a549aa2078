Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class TransfersRepository
        Implements ITransfersRepository
    End Class

End Namespace
