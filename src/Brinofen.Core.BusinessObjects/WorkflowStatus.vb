Namespace Global.Brinofen.Core.BusinessObjects

    ''' <summary>The StatusID a workflow task reaches, as WorkflowService stores it.</summary>
    Public Enum WorkflowStatus
        Complete = 4
        Errored = 5
    End Enum

End Namespace
