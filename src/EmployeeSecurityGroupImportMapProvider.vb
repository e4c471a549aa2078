' Builds employee security group import records from a field dictionary and looks up each record's
' user ID from its employee number as the record is created. The field order is fixed at
' EmployeeNumber, SecurityGroup and Action, and each action-item name maps to itself.
Imports Brinofen.BusinessObjects

Public Class EmployeeSecurityGroupImportMapProvider
    Inherits Brinofen.Services.LabourImportMapProvider


#Region "Methods"

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New EmployeeSecurityGroupImport(EmployeeSecurityGroupImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Dim newRecord As New EmployeeSecurityGroupImport(dictionary)
        ' The lookup runs before the record is returned, so callers receive a record whose UserId
        ' has already been resolved.
        PopulateRecordInternals(newRecord)
        Return newRecord
    End Function

    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first means repeated calls leave exactly three entries, at indexes 0 to 2.
        mapping.Clear()
        mapping.Add("EmployeeNumber", 0)
        mapping.Add("SecurityGroup", 1)
        mapping.Add("Action", 2)
    End Sub

    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("EmployeeNumber", "EmployeeNumber")
        mapping.Add("SecurityGroup", "SecurityGroup")
        mapping.Add("Action", "Action")
    End Sub

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)
        Dim impESG As EmployeeSecurityGroupImport = importRecord

        Dim EmpId As Long = UserService.GetEmployeeIDByEmployeeNumber(impESG.EmployeeNumber, 0)

        ' If the lookup returns 0, UserId keeps whatever value the constructor gave it. If an ID
        ' is found but no Employee comes back, UserId is set to 0.
        If EmpId <> 0 Then
            Dim test As Employee = UserService.GetEmployeeByEmployeeID(EmpId)
            If Not test Is Nothing Then
                impESG.UserId = test.UserID
            Else
                impESG.UserId = 0
            End If
        End If

        impESG = Nothing


    End Sub

#End Region


End Class
