' Turns employee import data into EmployeeImport records and resolves the internal IDs those
' records need. The three Initialise methods describe the input layouts: column positions,
' action-item names, and an XML schema whose MapsTo names match the dictionary keys read by
' CreateRecord. CreateRecord copies the flat fields and the nested store, job and security-group
' lists, then hands the record to PopulateRecordInternals. PopulateRecordInternals optionally
' rewrites external codes through MapFields, then looks up the entity, any existing employee, the
' country, jobs and pay scales, and blanks credentials for existing users under some settings.
' Long.MinValue is the value most lookups here leave when nothing is found, and settings are read
' afresh on each access through the properties at the bottom.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces.Labour
Imports RENVATEC.Utilities
Imports System.Xml

''' <summary>
''' Import map for employee records, built on the labour import map and its shared mapping details
''' and services.
''' </summary>
Public Class EmployeeImportMapProvider
    Inherits LabourImportMapProvider

#Region " Constants "
    ''' <summary>
    ''' Each list key names the outer dictionary entry, and the item key is used twice: inside the
    ''' first list element and again inside each inner dictionary. Both values equal the MapsTo
    ''' names of the STORES and STORE_NUMBER nodes in the XML mapping.
    ''' </summary>
    Private Const MultiStoreNumberListKey As String = "MultiStoreNumberList"
    Private Const StoreNumberKey As String = "StoreNumber"

    Private Const MultiJobListKey As String = "MultiJobList"
    Private Const JobKey As String = "Job"

    ''' <summary>
    ''' Unlike the other constants, these are named without a Key suffix, but they serve the same
    ''' purpose and match the MapsTo names of the SECURITYGROUPS nodes.
    ''' </summary>
    Private Const SecurityGroupList As String = "SecurityGroupList"
    Private Const SecurityGroupToRemoveList As String = "SecurityGroupToRemoveList"
    Private Const SecurityGroup As String = "SecurityGroup"
    Private Const SecurityGroupToRemove As String = "SecurityGroupToRemove"
#End Region

    ''' <summary>
    ''' Builds a record from EmployeeImport.Empty and does not run PopulateRecordInternals, so none
    ''' of its IDs are resolved.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New EmployeeImport(EmployeeImport.Empty)
    End Function

    ''' <summary>
    ''' Expected nested shape, using stores as the example: {"MultiStoreNumberList":
    ''' [{"StoreNumber": [{"StoreNumber":"101"}, {"StoreNumber":"102"}]}]} gives
    ''' MultiStoreNumberList = "101", "102". Only element 0 of each outer list is read. Any value of
    ''' another type makes CType throw an InvalidCastException.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
        Dim importRecord As New EmployeeImport(dictionary)

        'multistorenumber was added to support the upload of data for multiple stores
        If dictionary.Contains(MultiStoreNumberListKey) Then
            Dim list As List(Of Dictionary(Of String, Object)) = CType(dictionary(MultiStoreNumberListKey), List(Of Dictionary(Of String, Object)))
            If list.Count > 0 AndAlso list.Item(0).ContainsKey(StoreNumberKey) Then
                ' An inner dictionary that lacks the StoreNumber key is skipped and adds nothing.
                For Each storeDictionary In CType(list.Item(0).Item(StoreNumberKey), List(Of Dictionary(Of String, Object)))
                    If storeDictionary.ContainsKey(StoreNumberKey) Then
                        importRecord.MultiStoreNumberList.Add(CStr(storeDictionary.Item(StoreNumberKey)))
                    End If
                Next
            End If
        End If

        'I'm not sure of the spec of this feature, so I didn't put any logic restricting whether we add a multi job
        If dictionary.Contains(MultiJobListKey) Then
            Dim list As List(Of Dictionary(Of String, Object)) = CType(dictionary(MultiJobListKey), List(Of Dictionary(Of String, Object)))
            If list.Count > 0 AndAlso list.Item(0).ContainsKey(JobKey) Then
                ' There is no key check here, so every inner dictionary becomes an EmployeeJob.
                ' Its keys come from the JOB attributes (Job, PayRate, SchedulePayScaleType) in
                ' the XML mapping.
                For Each jobDictionary In CType(list.Item(0).Item(JobKey), List(Of Dictionary(Of String, Object)))
                    importRecord.MultiJobList.Add(New EmployeeJob(jobDictionary))
                Next
            End If
        End If

        'security groupss

        If dictionary.Contains(SecurityGroupList) Then
            Dim sgList As List(Of Dictionary(Of String, Object)) = CType(dictionary(SecurityGroupList), List(Of Dictionary(Of String, Object)))
            If sgList.Count > 0 AndAlso sgList.Item(0).ContainsKey(SecurityGroup) Then
                ' This follows the same shape as the store list. An inner dictionary without a
                ' SecurityGroup key is ignored.
                For Each sgDictionary In CType(sgList.Item(0).Item(SecurityGroup), List(Of Dictionary(Of String, Object)))
                    If sgDictionary.ContainsKey(SecurityGroup) Then
                        importRecord.SecurityGroupList.Add(CStr(sgDictionary.Item(SecurityGroup)))
                    End If
                Next
            End If
        End If

        'security groups to remove

        If dictionary.Contains(SecurityGroupToRemoveList) Then
            Dim sgList As List(Of Dictionary(Of String, Object)) = CType(dictionary(SecurityGroupToRemoveList), List(Of Dictionary(Of String, Object)))
            If sgList.Count > 0 AndAlso sgList.Item(0).ContainsKey(SecurityGroupToRemove) Then
                ' This uses the same pattern for the groups to remove. The keys are
                ' SecurityGroupToRemove at both levels.
                For Each sgDictionary In CType(sgList.Item(0).Item(SecurityGroupToRemove), List(Of Dictionary(Of String, Object)))
                    If sgDictionary.ContainsKey(SecurityGroupToRemove) Then
                        importRecord.SecurityGroupToRemoveList.Add(CStr(sgDictionary.Item(SecurityGroupToRemove)))
                    End If
                Next
            End If
        End If

        ' This must run after the lists are filled, because it maps the store and job lists and
        ' builds MultiEntityIDList from MultiStoreNumberList.
        PopulateRecordInternals(importRecord)

        Return importRecord
    End Function

    ''' <summary>
    ''' Gives each flat field its zero-based column index, 35 columns from 0 to 34. Clear comes
    ''' first so that a reused dictionary does not make Add throw on a duplicate key. EntityID,
    ''' Operation and the nested lists have no column.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("EmployeeNumber", 0)
        mapping.Add(StoreNumberKey, 1)
        mapping.Add("Title", 2)
        mapping.Add("FirstName", 3)
        mapping.Add("MiddleName", 4)
        mapping.Add("LastName", 5)
        mapping.Add("DateOfBirth", 6)
        mapping.Add("DateHired", 7)
        mapping.Add("Address1", 8)
        mapping.Add("Address2", 9)
        mapping.Add("City", 10)
        mapping.Add("State", 11)
        mapping.Add("Postcode", 12)
        mapping.Add("Country", 13)
        mapping.Add("Telephone", 14)
        mapping.Add("Mobile", 15)
        mapping.Add("UserEmail", 16)
        mapping.Add("PrimaryJob", 17)
        mapping.Add("PrimaryPayRate", 18)
        mapping.Add("PrimarySchedulePayScaleType", 19)
        mapping.Add("EmployeeType", 20)
        mapping.Add("Status", 21)
        mapping.Add("PosID", 22)
        mapping.Add("PosPswd", 23)
        mapping.Add("IsSalaried", 24)
        mapping.Add("BaseHours", 25)
        mapping.Add("UserName", 26)
        mapping.Add("Password", 27)
        mapping.Add("IposPosSecurity", 28)
        mapping.Add("IposAdministrator", 29)
        mapping.Add("IposEagleDriver", 30)
        mapping.Add("GlobalPayRate", 31)
        mapping.Add("AnnualSalary", 32)
        mapping.Add("EmployeeIsOperator", 33)
        mapping.Add("PersonID", 34)
    End Sub

    ''' <summary>
    ''' Maps the same 35 field names to themselves. Clear comes first for the same duplicate-key
    ''' reason as in the position mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("EmployeeNumber", "EmployeeNumber")
        mapping.Add(StoreNumberKey, StoreNumberKey)
        mapping.Add("Title", "Title")
        mapping.Add("FirstName", "FirstName")
        mapping.Add("MiddleName", "MiddleName")
        mapping.Add("LastName", "LastName")
        mapping.Add("DateOfBirth", "DateOfBirth")
        mapping.Add("DateHired", "DateHired")
        mapping.Add("Address1", "Address1")
        mapping.Add("Address2", "Address2")
        mapping.Add("City", "City")
        mapping.Add("State", "State")
        mapping.Add("Postcode", "Postcode")
        mapping.Add("Country", "Country")
        mapping.Add("Telephone", "Telephone")
        mapping.Add("Mobile", "Mobile")
        mapping.Add("UserEmail", "UserEmail")
        mapping.Add("PrimaryJob", "PrimaryJob")
        mapping.Add("PrimaryPayRate", "PrimaryPayRate")
        mapping.Add("PrimarySchedulePayScaleType", "PrimarySchedulePayScaleType")
        mapping.Add("EmployeeType", "EmployeeType")
        mapping.Add("Status", "Status")
        mapping.Add("PosID", "PosID")
        mapping.Add("PosPswd", "PosPswd")
        mapping.Add("IsSalaried", "IsSalaried")
        mapping.Add("BaseHours", "BaseHours")
        mapping.Add("UserName", "UserName")
        mapping.Add("Password", "Password")
        mapping.Add("IposPosSecurity", "IposPosSecurity")
        mapping.Add("IposAdministrator", "IposAdministrator")
        mapping.Add("IposEagleDriver", "IposEagleDriver")
        mapping.Add("GlobalPayRate", "GlobalPayRate")
        mapping.Add("AnnualSalary", "AnnualSalary")
        mapping.Add("EmployeeIsOperator", "EmployeeIsOperator")
        mapping.Add("PersonID", "PersonID")
    End Sub

    ''' <summary>
    ''' The mapping is loaded into the document passed in, which must not be Nothing. Attribute
    ''' nodes map to scalar properties. Complex elements hold MultiOccurSimple children, and their
    ''' MapsTo values are the list and item keys that CreateRecord reads. EntityID and Operation
    ''' appear only here, and Password is a simple element rather than an attribute.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim mappingXml As New Text.StringBuilder
        With mappingXml
            .Append("<EMPLOYEE MapsTo=""Employee"" NodeType=""Element"" ElementType=""Complex"" DataType=""EmployeeImport"" >")
            .Append("  <EntityID MapsTo=""EntityID"" NodeType=""Attribute"" DataType=""Integer"" />")
            .Append("  <EmployeeNumber MapsTo=""EmployeeNumber"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <StoreNumber MapsTo=""StoreNumber"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Title MapsTo=""Title"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <FirstName MapsTo=""FirstName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <MiddleName MapsTo=""MiddleName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <LastName MapsTo=""LastName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <DateOfBirth MapsTo=""DateOfBirth"" NodeType=""Attribute"" DataType=""Date"" />")
            .Append("  <DateHired MapsTo=""DateHired"" NodeType=""Attribute"" DataType=""Date"" />")
            .Append("  <Address1 MapsTo=""Address1"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Address2 MapsTo=""Address2"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <City MapsTo=""City"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <State MapsTo=""State"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Postcode MapsTo=""Postcode"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Country MapsTo=""Country"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Telephone MapsTo=""Telephone"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Mobile MapsTo=""Mobile"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <UserEmail MapsTo=""UserEmail"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PrimaryJob MapsTo=""PrimaryJob"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PrimaryPayRate MapsTo=""PrimaryPayRate"" NodeType=""Attribute"" DataType=""Decimal"" />")
            .Append("  <PrimarySchedulePayScaleType MapsTo=""PrimarySchedulePayScaleType"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <EmployeeType MapsTo=""EmployeeType"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Status MapsTo=""Status"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PosID MapsTo=""PosID"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <PosPswd MapsTo=""PosPswd"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Operation MapsTo=""Operation"" NodeType=""Attribute"" DataType=""Integer"" />")
            .Append("  <IposPosSecurity MapsTo=""IposPosSecurity"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <IposAdministrator MapsTo=""IposAdministrator"" NodeType=""Attribute"" DataType=""Boolean"" />")
            .Append("  <IposEagleDriver MapsTo=""IposEagleDriver"" NodeType=""Attribute"" DataType=""Boolean"" />")
            .Append("  <IsSalaried MapsTo=""IsSalaried"" NodeType=""Attribute"" DataType=""Boolean"" />")
            .Append("  <GlobalPayRate MapsTo=""GlobalPayRate"" NodeType=""Attribute"" DataType=""Decimal"" />")
            .Append("  <AnnualSalary MapsTo=""AnnualSalary"" NodeType=""Attribute"" DataType=""Decimal"" />")
            .Append("  <BaseHours MapsTo=""BaseHours"" NodeType=""Attribute"" DataType=""Decimal"" />")
            .Append("  <UserName MapsTo=""UserName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("  <Password MapsTo=""Password"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("  <STORES MapsTo=""MultiStoreNumberList"" NodeType=""Element"" ElementType=""Complex"" DataType=""N/A"" >")
            .Append("       <STORE_NUMBER MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""MultiOccurSimple"" DataType=""List(Of String)"" />")
            .Append("  </STORES>")
            .Append("  <JOBS MapsTo=""MultiJobList"" NodeType=""Element"" ElementType=""Complex"" DataType=""N/A"">")
            .Append("       <JOB MapsTo=""Job"" NodeType=""Element"" ElementType=""MultiOccurSimple"" DataType=""EmployeeJobList"">")
            ' The Title attribute of a JOB maps to Job, so the job name arrives under the Job key.
            .Append("           <Title MapsTo=""Job"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("           <PayRate MapsTo=""PayRate"" NodeType=""Attribute"" DataType=""Decimal"" />")
            .Append("           <SchedulePayScaleType MapsTo=""SchedulePayScaleType"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("       </JOB>")
            .Append("  </JOBS>")
            .Append("  <SECURITYGROUPS MapsTo=""SecurityGroupList"" NodeType=""Element"" ElementType=""Complex"" DataType=""N/A"">")
            .Append("       <SecurityGroup MapsTo=""SecurityGroup"" NodeType=""Element"" ElementType=""MultiOccurSimple"" DataType=""List(Of String)"" />")
            .Append("  </SECURITYGROUPS>")

            .Append("  <SECURITYGROUPSTOREMOVE MapsTo=""SecurityGroupToRemoveList"" NodeType=""Element"" ElementType=""Complex"" DataType=""N/A"">")
            .Append("       <SecurityGroupToRemove MapsTo=""SecurityGroupToRemove"" NodeType=""Element"" ElementType=""MultiOccurSimple"" DataType=""List(Of String)"" />")
            .Append("  </SECURITYGROUPSTOREMOVE>")

            .Append("  <EmployeeIsOperator MapsTo=""EmployeeIsOperator"" NodeType=""Attribute"" DataType=""Boolean"" />")
            .Append("  <PersonID MapsTo=""PersonID"" NodeType=""Attribute"" DataType=""Integer"" />")

            .Append("</EMPLOYEE>")
        End With
        ' LoadXml replaces any earlier content of the document. It throws an XmlException if the
        ' built string is not well-formed.
        mapping.LoadXml(mappingXml.ToString)
    End Sub

    ''' <summary>
    ''' Rewrites external codes into internal values for each category listed in ImportMapFields. A
    ''' code with no mapping is left unchanged. A code that maps to an ID whose object cannot be
    ''' loaded becomes an empty string. For example, store "A7" maps to entity 42 with StoreNumber
    ''' "0107", so StoreNumber becomes "0107".
    ''' </summary>
    Private Sub MapFields(ByVal importRecord As EmployeeImport)
        With importRecord
            If MappingDetails IsNot Nothing Then
                If MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.Store) Then
                    Dim entityID As Long? = StoreMappings.GetEntityIDByStoreNumber(.StoreNumber)
                    If entityID.HasValue Then
                        Dim entity As Entity = EntityService.GetEntityByEntityID(entityID.Value, True)
                        .StoreNumber = If(entity IsNot Nothing, entity.StoreNumber, "")
                    End If
                    ' An index loop is used because assigning into the list inside For Each would
                    ' invalidate the enumerator.
                    For idx As Integer = 0 To .MultiStoreNumberList.Count - 1
                        Dim entityID2 As Long? = StoreMappings.GetEntityIDByStoreNumber(.MultiStoreNumberList(idx))
                        If entityID2.HasValue Then
                            Dim entity2 As Entity = EntityService.GetEntityByEntityID(entityID2.Value, True)
                            .MultiStoreNumberList(idx) = If(entity2 IsNot Nothing, entity2.StoreNumber, "")
                        End If
                    Next
                End If

                If MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.Employee) Then
                    ' The external employee code goes to a user ID and then to that user's
                    ' EmployeeNumber, which the employee lookup in PopulateRecordInternals relies
                    ' on.
                    Dim employeeID As Long? = EmployeeMappings.GetUserIDByEmployeeCode(.EmployeeNumber)
                    If employeeID.HasValue Then
                        Dim employee As BusinessUser = UserService.GetByUserID_Reader(employeeID.Value)
                        .EmployeeNumber = If(employee IsNot Nothing, employee.EmployeeNumber, "")
                    End If
                End If

                If MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.Job) Then
                    ' An empty PrimaryJob is skipped. A mapped code becomes the job's name because
                    ' the later job lookups work by name.
                    If (Not String.IsNullOrEmpty(.PrimaryJob)) Then
                        Dim jobID As Long? = JobMappings.GetJobIDByJobCode(.PrimaryJob)
                        If jobID.HasValue Then
                            Dim job As Job = JobService.GetJobById(jobID.Value)
                            .PrimaryJob = If(job IsNot Nothing, job.Name, "")
                        End If
                    End If
                    ' For Each is safe here because only a property of each item changes, not the
                    ' list itself.
                    For Each employeeJob As EmployeeJob In .MultiJobList
                        Dim jobID As Long? = JobMappings.GetJobIDByJobCode(employeeJob.Job)
                        If jobID.HasValue Then
                            Dim job As Job = JobService.GetJobById(jobID.Value)
                            employeeJob.Job = If(job IsNot Nothing, job.Name, "")
                        End If
                    Next
                End If
            End If
        End With
    End Sub

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        ' This throws if it is given any IImportable other than an EmployeeImport.
        Dim record As EmployeeImport = CType(importRecord, EmployeeImport)

        ' MapFields runs only when at least one mapping category is configured, and before any
        ' lookup, so that later lookups see internal values.
        If MappingDetails IsNot Nothing AndAlso MappingDetails.ImportMapFields.Count > 0 Then
            MapFields(importRecord)
        End If

        ' An EntityID of zero or less means none was supplied, so it is found from the store
        ' number. A result of 0 is treated as not found and stored as Long.MinValue.
        If record.EntityID <= 0 Then
            record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
            If record.EntityID = 0 Then
                record.EntityID = Long.MinValue
            Else
                Dim entity = EntityService.GetEntityByEntityID(record.EntityID)
                record.EntityTypeID = entity.EntityTypeID
            End If
        Else
            ' An explicit EntityID is kept even if no entity loads, in which case EntityTypeID is
            ' left untouched.
            Dim entity = EntityService.GetEntityByEntityID(record.EntityID)
            If entity IsNot Nothing Then
                record.EntityTypeID = entity.EntityTypeID
            End If
        End If

        'Employee Number
        Dim employee As BusinessObjects.Employee = Nothing
        ' Matching an existing employee is skipped when the system ID is used as the employee
        ' number, or when server-side employee number overwrite is on for the entity. In either
        ' case employee stays Nothing and the record is treated as new.
        If Not record.UseSystemEmployeeIdAsEmployeeNumber Then
            If Not ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ServerSideEmployeeNumberOverwrite _
                                                                , record.EntityID) Then
                Dim employees = UserService.GetEmployeesByEmployeeNumber(
                    record.EmployeeNumber, 0L)
                For Each _employee As BusinessObjects.Employee In employees
                    ' With AddNewEmployeeIfTerminated on, candidates whose status equals the
                    ' Terminated description are skipped; otherwise all qualify. With
                    ' CanUpdatePrimaryStore on, the first qualifier wins. Otherwise the first one
                    ' whose default entity equals the record's entity wins, or the last qualifier
                    ' if none match. Example: matches at stores 5 and 9 for a store-9 record pick
                    ' the store-9 employee.
                    If (AddNewEmployeeIfTerminated AndAlso
                        _employee.Status <>
                        EnumUtils(Of Employee.EmployeeStatus).GetDescription(Employee.EmployeeStatus.Terminated)) _
                                                                    OrElse (Not AddNewEmployeeIfTerminated) Then
                        employee = _employee
                        If CanUpdatePrimaryStore Then
                            Exit For
                        End If
                        If employee.EntityUserList IsNot Nothing Then
                            Dim userStore = employee.EntityUserList.GetDefaultEntityID
                            If userStore.HasValue AndAlso userStore.Value = record.EntityID Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        End If

        If (employee IsNot Nothing) Then
            record.EmployeeID = employee.EmployeeID
            record.UserID = employee.UserID
            ' Long.MinValue is used when the employee has no entity list or no default entity.
            record.UserEntityID = If(employee.EntityUserList Is Nothing OrElse employee.EntityUserList.GetDefaultEntityID Is Nothing, Long.MinValue,
                                     employee.EntityUserList.GetDefaultEntityID)
            record.UserEntityList = employee.EntityUserList
            record.OperatorId = employee.PersonId
        Else
            ' Sentinels in every identity field mark the record as a new employee.
            record.EmployeeID = Long.MinValue
            record.UserID = Long.MinValue
            record.UserEntityID = Long.MinValue
            record.UserEntityList = Nothing
            record.OperatorId = Long.MinValue
        End If

        'Country
        If String.IsNullOrEmpty(record.Country) = False Then
            ' Matching is case-insensitive through ToUpper. The loop does not exit early, so the
            ' last matching row sets CountryID, and with no match CountryID keeps its earlier
            ' value.
            Dim countries As DataSet = DropDownListService.ListByListID(DropDownListService.ListType.Country)

            If DataSetValid(countries) Then
                For Each row As DataRow In countries.Tables(0).Rows
                    If record.Country.ToUpper = MxDataUtility.TryGetValueFromRow(Of String)(row, "ListItem", Nothing).ToUpper Then
                        record.CountryID = MxDataUtility.TryGetValueFromRow(Of String)(row, "DropDownListID", Nothing)
                    End If
                Next
            End If
        End If

        ' This service is resolved on every call but used only on the new-labour paths below.
        Dim jmService = Brinofen.Common.IoC.Resolve(Of IJobMaintenanceService)()
        ' This is reset first so that an empty or unknown PrimaryJob ends as Long.MinValue.
        record.PrimaryJobID = Long.MinValue
        If (String.IsNullOrEmpty(record.PrimaryJob) = False) Then

            ' IsNewLabour chooses the lookup source. The older path resolves the job and the
            ' primary pay scale by name, while the new-labour path resolves only the job ID and
            ' leaves PrimarySchedulePayScaleTypeID as it was.
            If (IsNewLabour(record.EntityID) = False) Then
                Dim primaryJob As Job = JobService.GetJobByName(record.PrimaryJob)
                If (primaryJob IsNot Nothing) Then
                    record.PrimaryJobID = primaryJob.JobID
                End If

                Dim primarySchedulePayScaleType As SchedulePayScaleType = SchedulePayScaleTypeService.GetByName(record.PrimarySchedulePayScaleType)
                If (primarySchedulePayScaleType IsNot Nothing) Then
                    record.PrimarySchedulePayScaleTypeID = primarySchedulePayScaleType.SchedulePayScaleTypeID
                Else
                    record.PrimarySchedulePayScaleTypeID = Long.MinValue
                End If
            Else
                Dim jobId = jmService.GetJobIdByName(record.PrimaryJob)
                ' A returned Long.MinValue is treated like no value and leaves the sentinel in
                ' place.
                If (jobId.HasValue AndAlso jobId.Value <> Long.MinValue) Then
                    record.PrimaryJobID = jobId.Value
                End If
            End If
        End If

        For Each employeeJob As EmployeeJob In record.MultiJobList
            ' This re-reads the NewLabour setting for each job, always for the same entity.
            If (IsNewLabour(record.EntityID) = False) Then

                Dim job As Job = JobService.GetJobByName(employeeJob.Job)
                ' Unknown job or pay-scale names become Long.MinValue on this path.
                employeeJob.JobID = If(job Is Nothing, Long.MinValue, job.JobID)

                Dim schedulePayScaleType As SchedulePayScaleType = SchedulePayScaleTypeService.GetByName(employeeJob.SchedulePayScaleType)
                employeeJob.SchedulePayScaleTypeID = If(schedulePayScaleType Is Nothing, Long.MinValue, schedulePayScaleType.SchedulePayScaleTypeID)
            Else

                ' On the new-labour path, an unfound job leaves JobID unchanged and
                ' SchedulePayScaleTypeID is never set.
                Dim jobId = jmService.GetJobIdByName(employeeJob.Job)
                If (jobId.HasValue AndAlso jobId.Value <> Long.MinValue) Then
                    employeeJob.JobID = jobId.Value
                End If

            End If
        Next

        'multistore feature
        For Each storeNumber As String In record.MultiStoreNumberList
            ' This appends to MultiEntityIDList in the same order as the store numbers, so the two
            ' lists pair by index. For example, "101" and an unknown "999" give that entity's ID
            ' followed by Long.MinValue.
            Dim entityID As Long = EntityService.GetEntityIDByStoreNumber(storeNumber)
            record.MultiEntityIDList.Add(If(entityID = 0, Long.MinValue, entityID))
        Next

        ' Both settings are read globally with entity 0, not for the record's entity.
        Dim introducingSecurityGroupsForUsers As Boolean =
                ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.IntroducingSecurityGroupsForUsers, 0)
        Dim updateUserNameWhenEmployeeNumberIsChange As Boolean =
            ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UpdateUserNameWhenEmployeeNumberIsChange, 0)

        ' For an existing user, the password is blanked unless the security-group setting is on.
        If record.UserID <> Long.MinValue AndAlso Not introducingSecurityGroupsForUsers Then
            record.Password = String.Empty
        End If

        ' The user name is blanked only when, in addition, user name updates on employee number
        ' change are off. For example, an existing user with that setting on keeps the user name
        ' but loses the password.
        If record.UserID <> Long.MinValue AndAlso Not introducingSecurityGroupsForUsers AndAlso Not updateUserNameWhenEmployeeNumberIsChange Then
            record.UserName = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Only a NewLabour value of exactly 2 for the entity selects the new-labour lookups; any other
    ''' value uses the older services.
    ''' </summary>
    Private ReadOnly Property IsNewLabour(ByVal entityId As Long) As Boolean
        Get
            Return (ConfigurationService.GetConfigurationInteger(ConfigurationEnum.NewLabour, entityId) = 2)
        End Get
    End Property

    Private ReadOnly Property CanUpdatePrimaryStore() As Boolean
        Get
            ' This is a global setting, read again on every access, including once per qualifying
            ' candidate in the employee loop.
            Return ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.CanUpdatePrimaryStore, 0)
        End Get
    End Property

    Private ReadOnly Property AddNewEmployeeIfTerminated() As Boolean
        Get
            ' This is also read globally on every access, up to twice per candidate in the
            ' employee loop's condition.
            Return ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.AddNewEmployeeIfTerminated, 0)
        End Get
    End Property
End Class
