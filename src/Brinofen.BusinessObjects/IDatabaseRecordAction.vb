Namespace Global.Brinofen.BusinessObjects
    Public Interface IDatabaseRecordAction
        ''' <summary>
        ''' Read-only, so callers can only inspect the value, never set it.
        ''' </summary>
        ReadOnly Property DatabaseRecordAction As DatabaseActionResultType
    End Interface
End Namespace
