' Checks one employee import record before it is applied, adding error or information events to
' the record's ValidationErrors list and returning False if any error-level check failed. Validate
' runs every check in turn without stopping at the first failure, so one pass reports all problems
' for the record. The private helpers each add their own message and return a flag, using
' configuration, customisation and user lookups through services. The user-name check may also
' rewrite UserName on the record. Long.MinValue and Decimal.MinValue act as "not set" markers for
' ids and pay rates throughout.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports System.Web.Security

Public Class EmployeeImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Backing field for UserDetailService: resolved from IoC on first access, then reused for the
    ''' life of this validator.
    ''' </summary>
    Private _userDetailService As IUserDetailService
    Private ReadOnly Property UserDetailService As IUserDetailService
        Get
            If _userDetailService Is Nothing Then
                _userDetailService = IoC.Resolve(Of IUserDetailService)()
            End If
            Return _userDetailService
        End Get
    End Property

    ''' <summary>
    ''' isValid only ever moves from True to False, so the order of the checks changes the order of
    ''' the messages but not the result.
    ''' </summary>
    Public Overrides Function Validate(target As IValidatable) As Boolean
        Dim isValid As Boolean = True
        With CType(target, EmployeeImport)

            If GetEmpNumIsValid(CType(target, EmployeeImport)) = False Then
                isValid = False
            End If
            If GetPersonIdValid(CType(target, EmployeeImport)) = False Then
                isValid = False
            End If

            ' An existing user (UserID set) whose import names an entity other than the user's own
            ' entity. The customisation decides whether this only produces an information message
            ' or fails the record.
            If .UserID <> Long.MinValue AndAlso .EntityID <> Long.MinValue AndAlso .EntityID <> .UserEntityID Then
                Dim eventType = If(CanUpdatePrimaryStore, MxEvent.EventType.Information, MxEvent.EventType.Error)

                If eventType = MxEvent.EventType.Error Then
                    isValid = False
                End If
                .ValidationErrors.Add(New MxEvent(eventType, String.Format("Import Record #{0}: The Employee {1} does not have store '{2}' set as the default",
                                                                            .RecordNumber, .EmployeeNumber, .StoreNumber)))
            End If

            If IsUserNameValid(CType(target, EmployeeImport)) = False Then
                isValid = False
            End If

            If IsPWValid(CType(target, EmployeeImport)) = False Then
                isValid = False
            End If


            ' The full group list is fetched once per record, and names from both the add list and
            ' the remove list are matched against it. Every missing name is collected, so groups
            ' "A" and "B" produce one error ending "A,B".
            If .SecurityGroupList IsNot Nothing Then

                Dim SecurityGroupValid As Boolean = True

                Dim SecurityGroupsNotFound As List(Of String) = New List(Of String)
                Dim AllGroups As Brinofen.BusinessObjects.GroupList = GroupService.GroupListAll()

                For Each SecurityGroup As String In .SecurityGroupList

                    If AllGroups.Exists(Function(x) x.GroupName = SecurityGroup) = False Then
                        SecurityGroupValid = False
                        SecurityGroupsNotFound.Add(SecurityGroup)
                    End If

                Next

                For Each SecurityGroup As String In .SecurityGroupToRemoveList

                    If AllGroups.Exists(Function(x) x.GroupName = SecurityGroup) = False Then
                        SecurityGroupValid = False
                        SecurityGroupsNotFound.Add(SecurityGroup)
                    End If
                Next
                If SecurityGroupValid = False Then
                    isValid = False
                    .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The employee record contains Security Groups that do not exist: {1}", .RecordNumber, String.Join(",", SecurityGroupsNotFound.ToArray()))))
                End If
            End If

            ' A primary job given without a pay rate fails, because Decimal.MinValue marks a rate
            ' that was never supplied.
            If .PrimaryJob <> "" AndAlso .PrimaryJob IsNot Nothing AndAlso .PrimaryPayRate = Decimal.MinValue Then
                isValid = False
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The employee record contains Primary Job: {1} does not contain a Primary Pay Rate", .RecordNumber, .PrimaryJob)))
            End If

            ' These directive flags are stored on the record after the checks and do not affect
            ' isValid.
            .AllowBlankPassword = CheckFieldDirective("Password", "AllowBlankPassword")

            .RemoveUnassignedEntities = CheckFieldDirective("STORES", "RemoveUnassignedEntities")

        End With
        Return isValid
    End Function

    ''' <summary>
    ''' Branches are tried in order and the first match decides. For example, an empty number with
    ''' the system-id flag off and the allow-empty setting off for the entity gives "Missing
    ''' Employee Number". Only the final branch can return True.
    ''' </summary>
    Private Function GetEmpNumIsValid(employeeImport As EmployeeImport) As Boolean
        With employeeImport
            If String.IsNullOrEmpty(.EmployeeNumber) AndAlso Not .UseSystemEmployeeIdAsEmployeeNumber AndAlso Not ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationAllowEmptyEmployeeNumber, .EntityID) Then
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Missing Employee Number",
                                                                             .RecordNumber)))
                Return False
            ' When the system id is used as the number, a user that already exists for this import
            ' cannot be matched for an update, so the record is rejected.
            ElseIf .UseSystemEmployeeIdAsEmployeeNumber AndAlso UserDetailService.DoesUserExistForImport(employeeImport) Then
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The employee {1}, {2} already exists and cannot be updated without setting Employee Number",
                                                                             .RecordNumber, .LastName, .FirstName)))
                Return False
            ElseIf String.IsNullOrEmpty(.EmployeeNumber) AndAlso ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationAllowEmptyEmployeeNumber, .EntityID) AndAlso UserDetailService.DoesUserExistWhenEmployeeNumberEmpty(employeeImport) Then
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, $"Import Record #{.RecordNumber}: The employee {.LastName}, {.FirstName} already exists and cannot be updated without setting Employee Number"))
                Return False
            Else
                ' The uniqueness lookup runs only for a non-empty number. It receives the record's
                ' UserID and the entity's configured maximum length.
                If Me.EnforceUniqueEmployeeNumber Then
                    Dim maxLength As Integer = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.ConfigurationEmployeeNumberMaxLength, .EntityID)
                    If Not String.IsNullOrEmpty(.EmployeeNumber) AndAlso UserDetailService.CheckEmployeeNumberExists(.EmployeeNumber, .UserID, maxLength, .EntityID) Then
                        .ValidationErrors.Add(New MxEvent(MxEvent.EventType.[Error], [String].Format("Import Record #{0}: The employee number {1} already exists.", .RecordNumber, .EmployeeNumber)))
                        Return False
                    End If
                End If
                Return True
            End If
        End With
    End Function


    ''' <summary>
    ''' PersonID is required. When OperatorId is Long.MinValue, the person id must not already
    ''' belong to a user. Otherwise it must equal OperatorId.
    ''' </summary>
    Private Function GetPersonIdValid(employeeImport As EmployeeImport) As Boolean
        With employeeImport
            If .PersonID = Long.MinValue Then
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Missing PersonId",
                                                                                   .RecordNumber)))
                Return False
            ElseIf .OperatorId = Long.MinValue AndAlso UserService.GetUserByPersonId(.PersonID) IsNot Nothing Then
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The PersonId {1} already exists.",
                                                                                    .RecordNumber, .PersonID)))
                Return False
            ElseIf .OperatorId <> Long.MinValue AndAlso .PersonID <> .OperatorId Then
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The PersonId in import is different than the value in the database.",
                                                                                   .RecordNumber)))
                Return False
            End If
            Return True
        End With
    End Function

    ''' <summary>
    ''' New users (UserID unset) with a blank name get a generated one from first name, last name,
    ''' PosID and entity. A supplied name is either made unique or, when that setting is off,
    ''' rejected if already taken (lookup with user id 0). For existing users, a non-empty name is
    ''' checked for clashes using their own UserID.
    ''' </summary>
    Private Function IsUserNameValid(employeeimport As EmployeeImport) As Boolean
        Dim isValid As Boolean = True

        If employeeimport.UserID = Long.MinValue Then
            If String.IsNullOrEmpty(employeeimport.UserName) Then
                employeeimport.UserName = UserService.GetUniqueUserName(employeeimport.FirstName, employeeimport.LastName, employeeimport.PosID, employeeimport.EntityID)
            Else
                If Me.MakeUserNameUniqueForNewEmployeesImported Then
                    employeeimport.UserName = UserService.GetUniqueUserName(employeeimport.UserName)
                ElseIf UserService.CheckUserNameExists(employeeimport.UserName, 0L) Then
                    isValid = False
                    employeeimport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error,
                                                                    $"Import Record #{employeeimport.RecordNumber}: Cannot create employee for employee number {employeeimport.EmployeeNumber} because the user name provided is already assigned"))
                End If
            End If
        ElseIf Not String.IsNullOrEmpty(employeeimport.UserName) AndAlso UserService.CheckUserNameExists(employeeimport.UserName, employeeimport.UserID) Then
            isValid = False
            employeeimport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error,
                                                            $"Import Record #{employeeimport.RecordNumber}: Cannot change user name for employee number {employeeimport.EmployeeNumber} because the user name provided is already assigned"))
        End If

        ' The text rules run only if no clash was found and a name is present, which includes
        ' names generated above. An empty message from the service means the name passed.
        If isValid AndAlso Not String.IsNullOrEmpty(employeeimport.UserName) Then
            Dim userNameValidationMessage As String = UserService.ValidateTextForUserName(employeeimport.UserName)
            If userNameValidationMessage <> "" Then
                isValid = False
                employeeimport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error,
                    String.Format("Import Record #{0}: Invalid username '{1}' provided for employee number {2}. {3}.", employeeimport.RecordNumber, employeeimport.UserName, employeeimport.EmployeeNumber, userNameValidationMessage)))
            End If
        End If

        Return isValid
    End Function

    ''' <summary>
    ''' A blank password skips validation entirely. A non-empty one is checked against the
    ''' configured membership provider, and any returned message fails the record.
    ''' </summary>
    Private Function IsPWValid(employeeimport As EmployeeImport) As Boolean
        Dim PWValid As Boolean = True
        If Not String.IsNullOrEmpty(employeeimport.Password) Then
            Dim errormessage As String = String.Empty

            errormessage = UserService.ValidateTextForUserPassword(employeeimport.Password, System.Web.Security.Membership.Provider)

            If errormessage <> "" Then
                PWValid = False
                employeeimport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error,
                    String.Format("Import Record #{0}: Invalid password provided for employee number {1}. {2}.", employeeimport.RecordNumber, employeeimport.EmployeeNumber, errormessage)))
            End If
        End If

        Return PWValid
    End Function

    ''' <summary>
    ''' Read from the customisation service at each access. Only a value of 1 lets a store mismatch
    ''' pass as information, and every other value makes it an error.
    ''' </summary>
    Private ReadOnly Property CanUpdatePrimaryStore As Boolean
        Get
            Return CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.Employee_CanUpdatePrimaryStore, 0L, Nothing) = 1L
        End Get
    End Property

    ''' <summary>
    ''' Reads the allow-multiple-users-with-this-name setting at entity 0 rather than the record's
    ''' entity. When True, supplied user names for new employees are made unique instead of
    ''' rejected.
    ''' </summary>
    Private ReadOnly Property MakeUserNameUniqueForNewEmployeesImported As Boolean
        Get
            Return ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationAllowMultipleUsersWithThisUserName, 0L)
        End Get
    End Property

    ''' <summary>
    ''' Read at entity 0, so it applies to every record regardless of its EntityID. When False,
    ''' duplicate employee numbers are not checked.
    ''' </summary>
    Private ReadOnly Property EnforceUniqueEmployeeNumber As Boolean
        Get
            Return ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationEnforceUniqueEmployeeNumber, 0L)
        End Get
    End Property
End Class
