Imports System.Data.SqlClient

Namespace Global.Brinofen.Inventory.Data.Interfaces

    Public Interface ITransfersRepository
    End Interface

End Namespace
