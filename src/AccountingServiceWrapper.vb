''' <summary>
''' Wrapper to call static methods on AccountingService
''' in order to facilitate auto conversion of constructor injected
''' services to interface in StructureMap
''' </summary>
<StructureMap.Pluggable("IAccountingService")>
Public Class AccountingServiceWrapper
    Implements Interfaces.IAccountingService

    ''' <summary>
    ''' Forwards both arguments unchanged to the static AccountingService method and returns its
    ''' list as is, so nulls, empty results and exceptions reach the caller just as the static
    ''' method produces them.
    ''' </summary>
    Public Function ListJobIDsByAccountName(entityID As Long, accountName As String) As System.Collections.Generic.List(Of Integer) Implements Interfaces.IAccountingService.ListJobIDsByAccountName
        Return AccountingService.ListJobIDsByAccountName(entityID, accountName)
    End Function

    ''' <summary>
    ''' Looks up an account system by its system string, passing the string through without trimming
    ''' or checking it.
    ''' </summary>
    Public Function GetAccSystemBySystem(accSystem As String) As BusinessObjects.AccountSystem Implements Interfaces.IAccountingService.GetAccSystemBySystem
        Return AccountingService.GetAccSystemBySystem(accSystem)
    End Function

	''' <summary>
	''' Lists ownership mappings for one export entity and accounting system pair by delegating
	''' directly to the static service.
	''' </summary>
	Public Function ListAllExportEntityAccSystemOwnershipMappings(exportEntityID As Long, accSystemID As Long) As BusinessObjects.ExportEntityAccSystemOwnershipMappingList Implements Interfaces.IAccountingService.ListAllExportEntityAccSystemOwnershipMappings
		Return AccountingService.ListAllExportEntityAccSystemOwnershipMappings(exportEntityID, accSystemID)
	End Function

	''' <summary>
	''' Passes the ownership mapping to the static insert-or-update call and returns its Integer
	''' result without inspecting it.
	''' </summary>
	Public Function InsertUpdateExportEntityAccSystemOwnershipMapping(exportEntityAccSystemJobMapping As BusinessObjects.ExportEntityAccSystemOwnershipMapping) As Integer Implements Interfaces.IAccountingService.InsertUpdateExportEntityAccSystemOwnershipMapping
		Return AccountingService.InsertUpdateExportEntityAccSystemOwnershipMapping(exportEntityAccSystemJobMapping)
	End Function

	Public Function ListAllExportEntityAccSystemPettyCashTypeMappings(exportEntityID As Long, accSystemID As Long) As BusinessObjects.ExportEntityAccSystemPettyCashTypeMappingList Implements Interfaces.IAccountingService.ListAllExportEntityAccSystemPettyCashTypeMappings
		Return AccountingService.ListAllExportEntityAccSystemPettyCashTypeMappings(exportEntityID, accSystemID)
	End Function

	''' <summary>
	''' Sub-type mappings come back in the same ExportEntityAccSystemPettyCashTypeMappingList type
	''' as the type mappings returned by the method above.
	''' </summary>
	Public Function ListAllExportEntityAccSystemPettyCashSubTypeMappings(exportEntityID As Long, accSystemID As Long) As BusinessObjects.ExportEntityAccSystemPettyCashTypeMappingList Implements Interfaces.IAccountingService.ListAllExportEntityAccSystemPettyCashSubTypeMappings
		Return AccountingService.ListAllExportEntityAccSystemPettyCashSubTypeMappings(exportEntityID, accSystemID)
	End Function

	''' <summary>
	''' Petty cash type mappings are saved through the static service, with no validation here
	''' before delegation.
	''' </summary>
	Public Function InsertUpdateExportEntityAccSystemPettyCashTypeMapping(exportEntityAccSystemJobMapping As BusinessObjects.ExportEntityAccSystemPettyCashTypeMapping) As Integer Implements Interfaces.IAccountingService.InsertUpdateExportEntityAccSystemPettyCashTypeMapping
		Return AccountingService.InsertUpdateExportEntityAccSystemPettyCashTypeMapping(exportEntityAccSystemJobMapping)
	End Function
End Class
