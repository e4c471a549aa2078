Namespace Global.Brinofen.BusinessObjects

    Public Class LabourHoursImport
        Inherits ImportRecordBase

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
        End Sub

    End Class

End Namespace
