Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A user's rights: one 64-bit mask per Usage slot, ORed over the user's groups.
    ''' </summary>
    Public Class Permission

        ''' <summary>Usage slots after Usage1 to Usage11 (0 to 10) for the mobile and web-service masks.</summary>
        Public Enum Tab
            Booking_Borrowing = 11
            Booking_CreditCard = 12
            Booking_Cash = 13
            Infrastructure_Web_Service_Configuration = 14
        End Enum

        ''' <summary>A right is bit (value Mod 64) of Usage slot (value \ 64), as GroupMapService numbers them.</summary>
        Public Enum Task
            AddItem = 0
            CanPickPackDispatchOrders = 1
            CanRejectOrders = 2
            ClockTimes = 3
            CreateLocalVendor = 4
            ManageItemBaseInfo = 5
            ManageItemStoreAssignment = 6
            ManageLocalVendorItems = 7
            ManageStoreDetails = 8
            T_BANKING_MGMT = 9
            T_CASH_CTRL_MGMT = 10
            T_CH_ENTITY_CONFIG = 11
            T_CREDIT_MEMO = 12
            T_DEPT_INC_STMT_EXPORT = 13
            T_ENQ_AUDIT_ACCOUNTS = 14
            T_ENQ_AUDIT_ATTENDANCE = 15
            T_ENQ_AUDIT_CASH = 16
            T_ENQ_AUDIT_CASHIER = 17
            T_ENQ_AUDIT_CHANGE_OPS = 18
            T_ENQ_AUDIT_COSTING = 19
            T_ENQ_AUDIT_FORECASTING = 20
            T_ENQ_AUDIT_IMPORTS = 21
            T_ENQ_AUDIT_INVENTORY = 22
            T_ENQ_AUDIT_JOB_CODE = 23
            T_ENQ_AUDIT_ORDERING = 24
            T_ENQ_AUDIT_REPORTING = 25
            T_ENQ_AUDIT_REWARDS = 26
            T_ENQ_AUDIT_SALES = 27
            T_ENQ_AUDIT_SECURITY = 28
            T_ENQ_AUDIT_SECURITY_GROUP = 29
            T_ENQ_AUDIT_UNIFORM = 30
            T_ENQ_AUDIT_USER_MGMT = 31
            T_ENQ_FORECAST_ADJUSTMENT_AUDIT = 32
            T_LABOUR_PLANNING = 33
            T_OU_ENTITY_MGMT = 34
            T_SCHEDULING = 35
            T_VIEW_DATA_ASSURANCE = 36
            T_VIEW_MSS_SETTING = 37
            T_WF_ESCALATION_MGMT = 38
            T_WF_FILE_EXPORT_IMP = 39
            T_WF_VIEW_MANAGER_FCST = 40
            V04 = 41
        End Enum

        ''' <summary>Manager rights numbered after the Task list, as the cash-up checks use them.</summary>
        Public Const ManagerAccess As Integer = 42
        Public Const ManagerReleaseCashUps As Integer = 43

        Public Property Usage As Long() = New Long(Tab.Infrastructure_Web_Service_Configuration) {}
        Public Property GroupIds As New List(Of Long)

        Public Function HasPermission(ByVal task As Task) As Boolean
            Dim slot As Integer = CInt(task) \ 64
            Return slot < Usage.Length AndAlso (Usage(slot) And (1L << (CInt(task) Mod 64))) <> 0
        End Function

    End Class

End Namespace
