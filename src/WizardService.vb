' Builds the ordered step lists that drive each wizard. Given a WizardType, the public dispatcher
' fills ByRef outputs with the steps, the steps that stay enabled, the start step, a status panel
' id and the folder holding the step controls. Fixed wizards take their steps from the nested step
' enums, which CreateStepIdList and CreateStepId turn into StepIdType values, with Order taken
' from argument position rather than enum value. Form wizards read their steps from the forms
' configuration section and build ids through the shared _removeSpace regex. StepIdType compares
' by Id for equality and by Order for ranking, so callers can match steps across lists and walk
' them in sequence.
Imports System.Text.RegularExpressions
Imports RENVATEC.Utilities
Imports Brinofen.Configuration
Imports Brinofen.Configuration.Forms
Imports Brinofen.BusinessObjects

Public Class WizardService
    ''' <summary>
    ''' Matches one whitespace character, dollar sign or colon. CreateFormStepIdList replaces each
    ''' match with an underscore so that a configured step name can become part of an id. The regex
    ''' is compiled and shared, so one instance serves every call.
    ''' </summary>
    Private Shared _removeSpace As Regex = New Regex("\s|\$|\:", RegexOptions.Compiled)

#Region "Public Methods"

    ''' <summary>
    ''' Dispatches on wizType to the builder for that wizard, and each builder overwrites all five
    ''' ByRef outputs. For WizardType.None, or any value without a case, nothing is assigned and the
    ''' outputs keep whatever the caller passed in. formWizardName is read only for FormWizard.
    ''' </summary>
    Public Shared Sub GetWizardStepsAndStatusPanel(ByVal wizType As WizardType, _
                                                   ByRef stepIdList As List(Of StepIdType), _
                                                   ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                   ByRef startStepId As StepIdType, _
                                                   ByRef statusPanelId As String, _
                                                   ByRef wizardControlPath As String, _
                                                   ByVal formWizardName As String)
        Select Case wizType
            Case WizardType.InventoryItemWizard
                GetInventoryItemWizardStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath)

            Case WizardType.ProjectionSetupWizard
                GetProjectionSetupWizardStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath)

            Case WizardType.VendorWizard
                GetVendorWizardStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath)

            Case WizardType.FeeManagerWizard
                GetFeeManagerWizardsStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath)

            Case WizardType.BillingAssistantWizard
                GetBillingAssistantWizardsStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath)

            Case WizardType.FormWizard
                GetFormWizardsStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath, formWizardName)

            Case WizardType.MultiItemWizard
                GetMultiItemWizardStepsAndStatusPanel(stepIdList, alwaysEnabledStepIdList, startStepId, statusPanelId, wizardControlPath)
        End Select
    End Sub

    Private Shared Sub GetInventoryItemWizardStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                                 ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                                 ByRef startStepId As StepIdType, _
                                                                 ByRef statusPanelId As String, _
                                                                 ByRef wizardControlPath As String)
        ' Select is added unconditionally, so the list is never empty and stepIdList(0) below is
        ' always the Select step.
        Dim items As New List(Of InventoryItemStepIdEnumType)
        items.Add(InventoryItemStepIdEnumType.WizardStepInventoryItemSelect)
        ' The remaining steps depend on this user's permissions. Each check adds at most one step,
        ' in the fixed order below.
        Dim currentUser As BusinessUser = MxProfile.CurrentOrSystemUser

        ' Base info is offered when the user may either manage base info or add items.
        If currentUser.HasPermission(Permission.Task.ManageItemBaseInfo) OrElse currentUser.HasPermission(Permission.Task.AddItem) Then items.Add(InventoryItemStepIdEnumType.WizardStepInventoryItemBaseInfo)
        If currentUser.HasPermission(Permission.Task.ManageLocalVendorItems) Then items.Add(InventoryItemStepIdEnumType.WizardStepInventoryItemSetVendorItem)
        If currentUser.HasPermission(Permission.Task.ManageItemStoreAssignment) Then items.Add(InventoryItemStepIdEnumType.WizardStepInventoryItemSetStores)
        If currentUser.HasPermission(Permission.Task.ManageStoreDetails) Then _
items.Add(InventoryItemStepIdEnumType.WizardStepInventoryItemStoreDetails)

        ' Order comes from position in the filtered list, not from the enum value. A user holding
        ' only ManageItemStoreAssignment gets Select with Order 1 and SetStores with Order 2,
        ' although SetStores is 4 in the enum.
        stepIdList = CreateStepIdList(items.ToArray)
        ' No step in this wizard is placed in the always-enabled list.
        alwaysEnabledStepIdList = New List(Of StepIdType)
        startStepId = stepIdList(0)
        statusPanelId = ""
        wizardControlPath = "~/Areas/Inventory/ProductWizard/Controls/"
    End Sub

    Private Shared Sub GetProjectionSetupWizardStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                                   ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                                   ByRef startStepId As StepIdType, _
                                                                   ByRef statusPanelId As String, _
                                                                   ByRef wizardControlPath As String)
        stepIdList = CreateStepIdList(ProjectionSetupStepIdEnumType.WizardStepProjectionSetupSelect, ProjectionSetupStepIdEnumType.WizardStepProjectionSetupRuleDefinition, ProjectionSetupStepIdEnumType.WizardStepProjectionSetupStoreUsage, ProjectionSetupStepIdEnumType.WizardStepProjectionSetupStoreDetails)
        'KLUDGE:  Remove the step that's not always visible before generating the list of always visible steps
        alwaysEnabledStepIdList = New List(Of StepIdType)(stepIdList)
        ' Index 1 is RuleDefinition, the second argument above. The always-enabled list therefore
        ' holds Select, StoreUsage and StoreDetails, with their Orders 1, 3 and 4 unchanged.
        alwaysEnabledStepIdList.RemoveAt(1)
        startStepId = stepIdList(0)
        statusPanelId = ""
        wizardControlPath = "~/Areas/Projections/ProjectionSetupWizard/Controls/"
    End Sub

    Private Shared Sub GetSaleItemWizardStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                            ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                            ByRef navigationStepId As StepIdType, _
                                                            ByRef statusPanelId As String)
    End Sub

    Private Shared Sub GetVendorWizardStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                          ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                          ByRef startStepId As StepIdType, _
                                                          ByRef statusPanelId As String, _
                                                          ByRef wizardControlPath As String)
        ' The second member shares its name with the inventory enum's vendor item step, so both
        ' wizards produce the Id WizardStepInventoryItemSetVendorItem. Those steps compare equal,
        ' and both wizards use the same control folder.
        stepIdList = CreateStepIdList(VendorStepIdEnumType.WizardStepVendorSelect, _
                                      VendorStepIdEnumType.WizardStepInventoryItemSetVendorItem)
        alwaysEnabledStepIdList = New List(Of StepIdType)
        startStepId = stepIdList(0)
        statusPanelId = ""
        wizardControlPath = "~/Areas/Inventory/ProductWizard/Controls/"
    End Sub

    Private Shared Sub GetFeeManagerWizardsStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                               ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                               ByRef startStepId As StepIdType, _
                                                               ByRef statusPanelId As String, _
                                                               ByRef wizardControlPath As String)
        stepIdList = CreateStepIdList(FeeManagerStepIdEnumType.WizardStepFeeManagerAdminFeeStructure, _
            FeeManagerStepIdEnumType.WizardStepFeeManagerSelectStores, FeeManagerStepIdEnumType.WizardStepFeeManagerManageFees)
        ' Every fee manager step is always enabled. The list is a copy, so changing one list
        ' leaves the other untouched.
        alwaysEnabledStepIdList = New List(Of StepIdType)(stepIdList)
        startStepId = stepIdList(0)
        statusPanelId = String.Empty
        wizardControlPath = "~/Areas/HeadOffice/FeeManagerWizard/Controls/"
    End Sub

    Private Shared Sub GetBillingAssistantWizardsStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                                     ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                                     ByRef startStepId As StepIdType, _
                                                                     ByRef statusPanelId As String, _
                                                                     ByRef wizardControlPath As String)
        ' The fee setting decides whether invoices form the first step.
        Dim feeSetting = FeeService.GetFeeSetting

        If feeSetting.IncludeInvoiceStepInBA = True Then
            stepIdList = CreateStepIdList(
                BillingAssistantWizardStepIdEnumType.WizardStepBillingAssistantManageInvoices,
                BillingAssistantWizardStepIdEnumType.WizardStepBillingAssistantSelectStores,
                BillingAssistantWizardStepIdEnumType.WizardStepBillingAssistantManagePayment,
                BillingAssistantWizardStepIdEnumType.WizardStepBillingAssistantManageDirectDebit)
        Else
            ' A separate enum keeps the member names, and so the Ids and descriptions, the same as
            ' in the invoice variant while the Orders shift down by one. Select Stores is Order 1
            ' here and Order 2 when invoices are included. Because equality uses Id only, the two
            ' Select Stores steps still compare equal.
            stepIdList = CreateStepIdList(
                BillingAssistantNoInvoiceStepWizardStepIdEnumType.WizardStepBillingAssistantSelectStores,
                BillingAssistantNoInvoiceStepWizardStepIdEnumType.WizardStepBillingAssistantManagePayment,
                BillingAssistantNoInvoiceStepWizardStepIdEnumType.WizardStepBillingAssistantManageDirectDebit)
        End If


        ' All billing assistant steps stay enabled, whichever variant was chosen.
        alwaysEnabledStepIdList = New List(Of StepIdType)(stepIdList)
        startStepId = stepIdList(0)
        statusPanelId = String.Empty
        wizardControlPath = "~/Areas/HeadOffice/BillingAssistantWizard/Controls/"
    End Sub

    Private Shared Sub GetFormWizardsStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                     ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                     ByRef startStepId As StepIdType, _
                                                     ByRef statusPanelId As String, _
                                                     ByRef wizardControlPath As String, _
                                                     ByVal formWizardName As String)

        ' Throws MxConfigurationException when formWizardName has no configuration.
        stepIdList = CreateFormStepIdList(formWizardName)
        alwaysEnabledStepIdList = New List(Of StepIdType)(stepIdList)
        ' If the configured wizard defines no steps, the list is empty and this index throws
        ' ArgumentOutOfRangeException.
        startStepId = stepIdList(0)
        statusPanelId = String.Empty
        wizardControlPath = "~/Areas/BaseSystem/Forms/Controls/"
    End Sub

    Private Shared Sub GetMultiItemWizardStepsAndStatusPanel(ByRef stepIdList As List(Of StepIdType), _
                                                     ByRef alwaysEnabledStepIdList As List(Of StepIdType), _
                                                     ByRef startStepId As StepIdType, _
                                                     ByRef statusPanelId As String, _
                                                     ByRef wizardControlPath As String)
        ' No multi item step is placed in the always-enabled list.
        stepIdList = CreateStepIdList(MultiItemStepIdEnumType.WizardStepMultiItemSelectCharacteristics,
                                      MultiItemStepIdEnumType.WizardStepMultiItemManage)
        alwaysEnabledStepIdList = New List(Of StepIdType)
        startStepId = stepIdList(0)
        statusPanelId = ""
        wizardControlPath = "~/Areas/Inventory/MultiItemWizard/Controls/"
    End Sub

    ''' <summary>
    ''' Creates a list of step IDs from an array of WizardService step IDs.
    ''' </summary>
    Private Shared Function CreateStepIdList(Of T)(ByVal ParamArray arguments As T()) As List(Of StepIdType)
        Dim stepIdList As New List(Of StepIdType)

        ' ParamArray arrays start at zero, so i + 1 turns position into a one-based Order. An
        ' empty argument list yields an empty result.
        For i As Integer = LBound(arguments) To UBound(arguments)
            stepIdList.Add(CreateStepId(Of T)(arguments(i), CShort(i + 1)))
        Next

        Return stepIdList
    End Function

    ''' <summary>
    ''' Creates a single step ID from a WizardService step ID.
    ''' </summary>
    ''' <param name="stepIdEnum">WizardService step ID.</param>
    ''' <param name="order">Step order.</param>
    Private Shared Function CreateStepId(Of T)(ByVal stepIdEnum As T, _
                                               ByVal order As Short) As StepIdType
        ' Id is the enum member name and Description comes from EnumUtils for that member. The
        ' three-argument constructor also sets ControlName to the Id and leaves Properties as
        ' Nothing.
        Return New StepIdType(stepIdEnum.ToString(), _
                              EnumUtils(Of T).GetDescription(stepIdEnum), _
                              order)
    End Function
#End Region

#Region " Form Wizard methods"
    ''' <summary>
    ''' Returns the names of every wizard element in the forms configuration section, in
    ''' configuration order, with no filtering.
    ''' </summary>
    Public Shared Function GetFormWizards() As List(Of String)
        Dim wizards As New List(Of String)
        Dim configuration = ConfigurationHelper.GetSection(Of Brinofen.Configuration.Forms.FormConfigurationSection)()

        For Each wiz As Brinofen.Configuration.Forms.WizardConfigurationElement In configuration.Wizards
            wizards.Add(wiz.Name)
        Next

        Return wizards
    End Function

    Private Shared Function CreateFormStepIdList(ByVal formWizardName As String) As List(Of StepIdType)

        Dim stepIds As New List(Of StepIdType)

        ' Looks the wizard up by name in the configuration collection; Nothing means there is no
        ' such wizard.
        Dim wizardConfig = ConfigurationHelper.GetSection(Of Forms.FormConfigurationSection).Wizards(formWizardName)

        If wizardConfig Is Nothing Then
            Throw New Configuration.MxConfigurationException(String.Concat("No configuration for form wizard ", formWizardName))
        End If

        ' One-based running Order, advanced once per step so that Orders follow configuration
        ' order.
        Dim index As Short = 1

        For Each stepConfig As StepConfigurationElement In wizardConfig.Steps
            Dim stepId As StepIdType
            ' Example: a step named 'Store Details: Main' gives the Id
            ' WizardStepForm_Store_Details__Main, because the space, the colon and the next space
            ' each become an underscore. Names that differ only in those characters produce the
            ' same Id, and steps with equal Ids compare equal.
            Dim id As String = String.Format("WizardStepForm_{0}", _removeSpace.Replace(stepConfig.Name, "_"))

            Select Case stepConfig.StepType
                Case StepConfigurationElement.StepClass.Form
                    Dim properties As New Dictionary(Of String, Object)
                    properties.Add("Form", stepConfig.Form)

                    ' Form steps all share the WizardStepForm control and carry the configured
                    ' form under the Form key. The raw name, not the id, becomes the description.
                    stepId = New StepIdType(id, stepConfig.Name, index, "WizardStepForm", properties)
                Case StepConfigurationElement.StepClass.UserControl
                    Dim properties As New Dictionary(Of String, Object)
                    properties.Add("FormUsage", stepConfig.FormUsage)
                    ' User control steps name their own control and carry FormUsage instead of
                    ' Form.
                    stepId = New StepIdType(id, stepConfig.Name, index, stepConfig.Control, properties)
                Case Else
                    ' Any other step type ends the whole build with an exception, so no partial
                    ' list is returned.
                    Throw New NotImplementedException(String.Format("{0} not handled", stepConfig.StepType))
            End Select

            stepIds.Add(stepId)

            index += 1
        Next

        Return stepIds
    End Function

#End Region

#Region " Structures "

    ''' <summary>
    ''' Describes one wizard step. Serializing a value also serializes the Properties dictionary and
    ''' the objects it holds.
    ''' </summary>
    <Serializable()> _
    Public Structure StepIdType
        Public Id As String
        Public Description As String
        ''' <summary>
        ''' Name of the control used for the step. It defaults to Id through the three-argument
        ''' constructor.
        ''' </summary>
        Public ControlName As String
        ''' <summary>
        ''' Extra settings for the step control, keyed by name. It is Nothing for enum-based steps.
        ''' </summary>
        Public Properties As Dictionary(Of String, Object)

        ''' <summary>
        ''' One-based position within its wizard's step list.
        ''' </summary>
        Public Order As Short

        Public Sub New(ByVal initId As String, _
                       ByVal initDesc As String, _
                       ByVal initOrder As Short, _
                       ByVal initControlName As String, _
                       ByVal initProperties As Dictionary(Of String, Object))

            Me.Id = initId
            Me.Description = initDesc
            Me.Order = initOrder
            Me.ControlName = initControlName
            Me.Properties = initProperties
        End Sub

        Public Sub New(ByVal initId As String, _
                       ByVal initDesc As String, _
                       ByVal initOrder As Short)
            Me.New(initId, initDesc, initOrder, initId, Nothing)
        End Sub

        ''' <summary>
        ''' Equality looks at Id only, so steps from different lists, or with different Orders,
        ''' match when their Ids agree.
        ''' </summary>
        Public Shared Operator =(ByVal stepId1 As StepIdType, ByVal stepId2 As StepIdType) As Boolean
            Return stepId1.Id = stepId2.Id
        End Operator

        Public Shared Operator <>(ByVal stepId1 As StepIdType, ByVal stepId2 As StepIdType) As Boolean
            Return stepId1.Id <> stepId2.Id
        End Operator

        ''' <summary>
        ''' Ranking uses Order only. Two steps with equal Order but different Ids are neither
        ''' greater nor less, yet still unequal.
        ''' </summary>
        Public Shared Operator >(ByVal stepId1 As StepIdType, ByVal stepId2 As StepIdType) As Boolean
            Return stepId1.Order > stepId2.Order
        End Operator

        Public Shared Operator <(ByVal stepId1 As StepIdType, ByVal stepId2 As StepIdType) As Boolean
            Return stepId1.Order < stepId2.Order
        End Operator

        Public Shared Operator >=(ByVal stepId1 As StepIdType, ByVal stepId2 As StepIdType) As Boolean
            Return stepId1.Order >= stepId2.Order
        End Operator

        Public Shared Operator <=(ByVal stepId1 As StepIdType, ByVal stepId2 As StepIdType) As Boolean
            Return stepId1.Order <= stepId2.Order
        End Operator

        ''' <summary>
        ''' Declared Overloads rather than Overrides, so it returns Id only when called on a
        ''' StepIdType-typed expression. Calls made through Object use the inherited ToString.
        ''' </summary>
        Public Overloads Function ToString() As String
            Return Me.Id
        End Function
    End Structure

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' The description attributes supply display names for each wizard. The dispatcher has no case
    ''' for None.
    ''' </summary>
    Public Enum WizardType
        <EnumDescription("")> None = 0
        <EnumDescription("Manage Inventory Items")> InventoryItemWizard = 1
        <EnumDescription("Projection Setup")> ProjectionSetupWizard = 2
        <EnumDescription("Manage Local Vendors")> VendorWizard = 4
        <EnumDescription("Fee Manager")> FeeManagerWizard = 5
        <EnumDescription("Billing Assistant")> BillingAssistantWizard = 6
        <EnumDescription("Form")> FormWizard = 7
        <EnumDescription("Manage Multi Items")> MultiItemWizard = 8
    End Enum

    ''' <summary>
    ''' In the step enums, member names become step Ids and descriptions become step titles. The
    ''' numeric values are not used as Order.
    ''' </summary>
    Public Enum InventoryItemStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Select")> WizardStepInventoryItemSelect = 1
        <EnumDescription("Base Information")> WizardStepInventoryItemBaseInfo = 2
        <EnumDescription("Set Vendors")> WizardStepInventoryItemSetVendorItem = 3
        <EnumDescription("Set Stores")> WizardStepInventoryItemSetStores = 4
        <EnumDescription("Store Details")> WizardStepInventoryItemStoreDetails = 5
    End Enum

    Public Enum ProjectionSetupStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Select")> WizardStepProjectionSetupSelect = 1
        <EnumDescription("Rule Definition")> WizardStepProjectionSetupRuleDefinition = 2
        <EnumDescription("Usage")> WizardStepProjectionSetupStoreUsage = 3
        <EnumDescription("View Store Details")> WizardStepProjectionSetupStoreDetails = 4
    End Enum

    Public Enum VendorStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Select Vendor")> WizardStepVendorSelect = 1
        <EnumDescription("Set Vendor Items")> WizardStepInventoryItemSetVendorItem = 2
    End Enum

    Public Enum FeeManagerStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Manage Fee Structure")> WizardStepFeeManagerAdminFeeStructure = 1
        <EnumDescription("Select Stores")> WizardStepFeeManagerSelectStores = 2
        <EnumDescription("Manage Store Fees")> WizardStepFeeManagerManageFees = 3
    End Enum

    Public Enum BillingAssistantWizardStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Manage Invoices")> WizardStepBillingAssistantManageInvoices = 1
        <EnumDescription("Select Stores")> WizardStepBillingAssistantSelectStores = 2
        <EnumDescription("Manage Payment")> WizardStepBillingAssistantManagePayment = 3
        <EnumDescription("Manage Direct Debit")> WizardStepBillingAssistantManageDirectDebit = 4
    End Enum

    ''' <summary>
    ''' Mirrors the billing assistant enum without the invoice step, keeping member names identical
    ''' so that Ids line up across the two variants.
    ''' </summary>
    Public Enum BillingAssistantNoInvoiceStepWizardStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Select Stores")> WizardStepBillingAssistantSelectStores = 1
        <EnumDescription("Manage Payment")> WizardStepBillingAssistantManagePayment = 2
        <EnumDescription("Manage Direct Debit")> WizardStepBillingAssistantManageDirectDebit = 3
    End Enum

    Public Enum MultiItemStepIdEnumType
        <EnumDescription("None")> None = 0
        <EnumDescription("Select Attributes")> WizardStepMultiItemSelectCharacteristics = 1
        <EnumDescription("Manage Items")> WizardStepMultiItemManage = 2
    End Enum

    Public Enum VendorItemModeType
        FixedItem
        FixedVendor
    End Enum

#End Region

End Class
