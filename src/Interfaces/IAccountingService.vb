Namespace Interfaces
    Public Interface IAccountingService
        ''' <summary>
        ''' Returns job IDs as a List(Of Integer) for an account name within one store.
        ''' </summary>
        Function ListJobIDsByAccountName(entityID As Long, accountName As String) As System.Collections.Generic.List(Of Integer)
        Function GetAccSystemBySystem(accSystem As String) As BusinessObjects.AccountSystem
        ''' <summary>
        ''' Ownership mappings are listed per export entity ID and accounting-system ID; the
        ''' insert-or-update takes a single mapping, so a list is saved one item at a time.
        ''' </summary>
        Function ListAllExportEntityAccSystemOwnershipMappings(exportEntityID As Long, accSystemID As Long) As BusinessObjects.ExportEntityAccSystemOwnershipMappingList
        Function InsertUpdateExportEntityAccSystemOwnershipMapping(exportEntityAccSystemJobMapping As BusinessObjects.ExportEntityAccSystemOwnershipMapping) As Integer
        Function ListAllExportEntityAccSystemPettyCashTypeMappings(exportEntityID As Long, accSystemID As Long) As BusinessObjects.ExportEntityAccSystemPettyCashTypeMappingList
        ''' <summary>
        ''' Returns the same list type as the petty-cash type listing, so only the method chosen
        ''' tells type and sub-type results apart.
        ''' </summary>
        Function ListAllExportEntityAccSystemPettyCashSubTypeMappings(exportEntityID As Long, accSystemID As Long) As BusinessObjects.ExportEntityAccSystemPettyCashTypeMappingList
        ''' <summary>
        ''' Returns an Integer result, like its ownership counterpart.
        ''' </summary>
        Function InsertUpdateExportEntityAccSystemPettyCashTypeMapping(exportEntityAccSystemJobMapping As BusinessObjects.ExportEntityAccSystemPettyCashTypeMapping) As Integer
    End Interface
End Namespace
