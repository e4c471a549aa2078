Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>The values that stand for "no value" in business objects' numeric fields.</summary>
    Public NotInheritable Class BusinessObject

        Public Const NULL_SHORT As Short = Short.MinValue
        Public Const NULL_INT As Integer = Integer.MinValue
        Public Const NULL_LONG As Long = Long.MinValue

        Private Sub New()
        End Sub

    End Class

End Namespace
