Imports System.Data.SqlClient
Imports Brinofen.Services.Inventory.Data.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class TransfersRepository
        Implements ITransfersRepository
    End Class

End Namespace
