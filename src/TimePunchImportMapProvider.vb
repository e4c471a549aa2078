' Defines how time punch import rows are read and turned into TimePunchImport records. Three
' mappings describe the input. The position mapping gives each field's column index in a
' positional row. The action item mapping maps field names to record properties. The XML mapping
' describes a TIMEPUNCH element that carries every field as an attribute. CreateRecord builds a
' record from the parsed dictionary, then PopulateRecordInternals turns store, employee, job and
' role values into ids through entity, user, job and role services. The job and role services are
' resolved from IoC on first use and cached for the life of the instance.
Imports Brinofen.Services.Interfaces.Labour
Imports Brinofen.BusinessObjects
Imports Brinofen.Common

Imports System.Xml
Imports System.Text

Public Class TimePunchImportMapProvider
    Inherits ImportMapBaseProvider

#Region "private properties"


    ''' <summary>
    ''' Backing field for JobService; it stays Nothing until JobService is first read.
    ''' </summary>
    Private Property _jobService As IJobMaintenanceService

    Private ReadOnly Property JobService() As IJobMaintenanceService
        Get
            ' Resolved once on first access, so every later lookup through this instance reuses
            ' the same service object.
            If _jobService Is Nothing Then _jobService = IoC.Resolve(Of IJobMaintenanceService)()

            Return _jobService
        End Get
    End Property

    Private Property _roleService As IRoleMaintenanceService

    Private ReadOnly Property RoleService() As IRoleMaintenanceService
        Get
            ' Same lazy resolve-and-cache pattern as JobService, here for role lookups.
            If _roleService Is Nothing Then _roleService = IoC.Resolve(Of IRoleMaintenanceService)()

            Return _roleService
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Starts from TimePunchImport.Empty and does no id lookups, unlike CreateRecord.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable

        Return New TimePunchImport(TimePunchImport.Empty)

    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable

        Dim l_Record As TimePunchImport = New TimePunchImport(dictionary)

        ' The lookups read StoreNumber, EmployeeNumber, JobCode and the other fields, so they must
        ' run after the dictionary values have been copied into the record.
        PopulateRecordInternals(l_Record)

        Return l_Record
    End Function

    ''' <summary>
    ''' Zero-based column positions for positional input; for example, a row's sixth value (index 5)
    ''' is read as LaborDay. Clearing first matters because Dictionary.Add throws on a key that is
    ''' already present, so a second call would fail without it.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))

        mapping.Clear()

        mapping.Add("StoreNumber", 0)
        mapping.Add("EmployeeName", 1)
        mapping.Add("EmployeeNumber", 2)
        mapping.Add("PunchType", 3)
        mapping.Add("Time", 4)
        mapping.Add("LaborDay", 5)
        mapping.Add("JobCode", 6)
        mapping.Add("JobName", 7)
        mapping.Add("PosJobCode", 8)
        mapping.Add("RoleCode", 9)
        mapping.Add("RoleName", 10)
        mapping.Add("PayRate", 11)
        mapping.Add("Source", 12)

    End Sub

    ''' <summary>
    ''' Field-to-property names. Most fields keep their own name, but JobCode, PosJobCode and
    ''' RoleCode land on JobId, PosJobId and RoleId.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))

        mapping.Clear()

        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("EmployeeName", "EmployeeName")
        mapping.Add("EmployeeNumber", "EmployeeNumber")
        mapping.Add("PunchType", "PunchType")
        mapping.Add("Time", "Time")
        mapping.Add("LaborDay", "LaborDay")
        mapping.Add("JobCode", "JobId")
        mapping.Add("JobName", "JobName")
        mapping.Add("PosJobCode", "PosJobId")
        mapping.Add("RoleCode", "RoleId")
        mapping.Add("RoleName", "RoleName")
        mapping.Add("PayRate", "PayRate")
        mapping.Add("Source", "Source")

    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)

        Dim xml As StringBuilder = New StringBuilder

        With xml
            ' Every field is an attribute of the root element. DataType drives conversion: Time
            ' and LaborDay are dates, JobCode and RoleCode are integers, and PayRate is a double.
            .Append("<TIMEPUNCH MapsTo=""Employee"" NodeType=""Element"" ElementType=""Complex"" DataType=""TimePunchImport"" >")
            .Append("  <StoreNumber MapsTo=""StoreNumber"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <EmployeeName MapsTo=""EmployeeName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <EmployeeNumber MapsTo=""EmployeeNumber"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PunchType MapsTo=""PunchType"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Time MapsTo=""Time"" NodeType=""Attribute"" DataType=""Date"" />")
            .Append("  <LaborDay MapsTo=""LaborDay"" NodeType=""Attribute"" DataType=""Date"" />")
            .Append("  <JobCode MapsTo=""JobCode"" NodeType=""Attribute"" DataType=""integer"" />")
            .Append("  <JobName MapsTo=""JobName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PosJobCode MapsTo=""PosJobCode"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <RoleCode MapsTo=""RoleCode"" NodeType=""Attribute"" DataType=""integer"" />")
            .Append("  <RoleName MapsTo=""RoleName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PayRate MapsTo=""PayRate"" NodeType=""Attribute"" DataType=""double"" />")
            .Append("  <Source MapsTo=""Source"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("</TIMEPUNCH>")
        End With

        ' LoadXml replaces whatever the passed document held with this mapping.
        mapping.LoadXml(xml.ToString)

    End Sub

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)

        ' DirectCast throws InvalidCastException if the record is not a TimePunchImport.
        With DirectCast(importRecord, TimePunchImport)

            ' look up entityID from the storeNumber
            If Not String.IsNullOrEmpty(.StoreNumber) Then
                ' The entity is resolved first because the employee lookups below are scoped by
                ' EntityId; with an empty StoreNumber, EntityId keeps whatever value the record
                ' already had.
                .EntityId = EntityService.GetEntityIDByStoreNumber(.StoreNumber)
            End If

            If Not String.IsNullOrEmpty(.EmployeeNumber) Then
                ' EmployeeNumber takes precedence; the name is consulted only when the number is
                ' empty.
                .EmployeeId = UserService.GetEmployeeIDByEmployeeNumber(.EmployeeNumber, .EntityId)
            ElseIf Not String.IsNullOrEmpty(.EmployeeName) Then

                Dim employees As BusinessUserList = UserService.GetUserList(.EntityId)

                'look up employeeID from employee Name
                If employees.Any Then
                    ' Exact, case-sensitive match on FirstandLastName. If two users share the
                    ' name, the first one wins; with no match, EmployeeId is left unchanged.
                    Dim employee = employees.Where(Function(x) x.FirstandLastName = .EmployeeName).FirstOrDefault

                    If employee IsNot Nothing Then .EmployeeId = employee.EmployeeID

                End If


            End If

            ' Both Int32.MinValue and 0 count as "no job code". For example, JobCode 0 with
            ' JobName set resolves by name, and PosJobCode is tried only when both of those are
            ' absent.
            If (.JobCode <> Int32.MinValue) AndAlso .JobCode <> 0 Then
                .LaborJobTypeId = JobService.GetJobById(.JobCode).Value
            ElseIf (Not String.IsNullOrEmpty(.JobName)) Then
                .LaborJobTypeId = CInt(JobService.GetJobIdByName(.JobName).Value)
            ElseIf Not String.IsNullOrEmpty(.PosJobCode) Then
                .LaborJobTypeId = JobService.GetJobIdByPOSJobId(.PosJobCode).Value
            End If

            ' Roles follow the same precedence: a non-zero, non-MinValue code first, then the
            ' name. With neither, LaborRoleId is left unchanged.
            If (.RoleCode <> Int32.MinValue AndAlso .RoleCode <> 0) Then
                .LaborRoleId = RoleService.GetRoleIdById(.RoleCode).Value
            ElseIf Not String.IsNullOrEmpty(.RoleName) Then
                .LaborRoleId = RoleService.GetRoleIdByName(.RoleName).Value
            End If


        End With

    End Sub
End Class
