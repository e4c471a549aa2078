Namespace Global.Brinofen.BusinessObjects.Labour

    Public Enum LabourPayAllocationStatus
    End Enum

End Namespace
