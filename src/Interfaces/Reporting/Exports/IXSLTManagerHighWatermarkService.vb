Namespace Interfaces.Reporting.Exports
    Public Interface IXSLTManagerHighWatermarkService
        ''' <summary>
        ''' Takes the entity id, manager id and new high watermark as Int64 and returns an Integer.
        ''' </summary>
        Function UpdateHighWatermark(entityId As Int64, XSLTManagerId As Int64, highWatermark As Int64) As Integer
    End Interface
End Namespace
