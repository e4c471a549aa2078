Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastCannibalisationImport
        Inherits ImportRecordBase

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
        End Sub

    End Class

End Namespace
