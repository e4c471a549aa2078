Imports Brinofen.BusinessObjects

''' <summary>A security group change needs a known employee, a security group that exists, and Add or Delete.</summary>
Public Class EmployeeSecurityGroupImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' The security groups that SecurityGroup is matched against.
    ''' </summary>
    Private ReadOnly _groups As GroupList

    Public Sub New(ByVal groups As GroupList)
        _groups = groups
    End Sub

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As EmployeeSecurityGroupImport = DirectCast(target, EmployeeSecurityGroupImport)
        Dim errors As New List(Of String)
        If record.UserId <= 0 Then errors.Add(String.Format("Employee '{0}' does not exist", record.EmployeeNumber))
        ' Matches group names ignoring case, so "managers" matches "Managers". An unmatched name
        ' adds an error.
        If Not _groups.Any(Function(g) String.Equals(g.GroupName, record.SecurityGroup, StringComparison.OrdinalIgnoreCase)) Then errors.Add(String.Format("Security group '{0}' does not exist", record.SecurityGroup))
        ' OrElse stops at Nothing before ToLower is called. Otherwise "ADD" and "delete" pass, and
        ' "Remove" fails.
        If record.Action Is Nothing OrElse (record.Action.ToLower <> "add" AndAlso record.Action.ToLower <> "delete") Then errors.Add(String.Format("Action '{0}' must be Add or Delete", record.Action))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' Each error has already been added to ValidationErrors with the record number prefix.
        Return errors.Count = 0
    End Function
End Class
