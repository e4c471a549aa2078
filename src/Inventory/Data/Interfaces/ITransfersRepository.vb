Imports System.Data.SqlClient

Namespace Inventory.Data.Interfaces

    ''' <summary>
    ''' Declares no members, so any class can implement it without adding code.
    ''' </summary>
    Public Interface ITransfersRepository
    End Interface

End Namespace
