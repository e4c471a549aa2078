Namespace Interfaces
    ''' <summary>
    ''' Declares setting a machine's message priority for a service type, and sending a file to an
    ''' entity's target folder. The send call supports optional renaming, and source archiving is on
    ''' by default.
    ''' </summary>
    Public Interface ISessionService
        Function SetCurrentPriority(machineId As String, serviceType As String, priority As System.Messaging.MessagePriority) As Boolean
        Function SendFile(entityId As Integer, sourceFile As String, targetFolder As String, overwriteTarget As Boolean, Optional targetFileName As String = Nothing, Optional archiveSourceFile As Boolean = True) As Integer
    End Interface
End Namespace
