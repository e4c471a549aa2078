Imports System.Data.SqlClient

Namespace Inventory.Data.Interfaces

    Public Interface ITransactionTransferRepository
        ''' <summary>
        ''' Takes any IValidatable rather than a transfer type, and returns a Boolean.
        ''' </summary>
        Function CheckTransferExists(ByVal target As BusinessObjects.IValidatable) As Boolean
    End Interface

End Namespace
