Namespace Global.Brinofen.BusinessObjects

    Public Class LabourHoursImport

    End Class

End Namespace
