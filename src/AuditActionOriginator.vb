' Records who or what started an audited action. One constructor fills User and the other fills
' Source, and HasUser is True only when a user other than Nothing was given.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

Public Class AuditActionOriginator
    Implements IAuditActionOriginator

    Public ReadOnly Property User As BusinessUser Implements Interfaces.IAuditActionOriginator.User

    Public ReadOnly Property Source As String Implements Interfaces.IAuditActionOriginator.Source

    Public ReadOnly Property HasUser As Boolean Implements Interfaces.IAuditActionOriginator.HasUser

        Get
            Return ((Me.User IsNot Nothing))
        End Get
    End Property

    Public Sub New(ByVal source As String)
        Me._source = source
    End Sub

    Public Sub New(ByVal user As BusinessUser)
        Me._user = user
    End Sub

End Class
