Namespace Interfaces
    Public Interface IInventoryProcessingService
    End Interface
End Namespace
