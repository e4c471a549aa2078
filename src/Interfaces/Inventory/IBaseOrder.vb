Namespace Interfaces.Inventory
    Public Interface IBaseOrder
        ''' <summary>
        ''' As a Sub it returns nothing; outcomes come back only through the five ByRef arguments.
        ''' </summary>
        Sub SendElectronicOrder(orderNumber As String, ByRef errorOccured As Boolean, ByRef message As String, ByRef result As String, ByRef additionalInfo As String, ByRef reference As String, transaction As SqlClient.SqlTransaction)
    End Interface
End Namespace
