Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IAuditActionOriginator
        ReadOnly Property User As BusinessUser
        ReadOnly Property Source As String
        ''' <summary>
        ''' All three members are read-only: the acting BusinessUser, a Source string and a HasUser
        ''' flag.
        ''' </summary>
        ReadOnly Property HasUser As Boolean
    End Interface
End Namespace
