Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Enum MemberType
        ControlInfoGroup = 0
    End Enum

End Namespace
