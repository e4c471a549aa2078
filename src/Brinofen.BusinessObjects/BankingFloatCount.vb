Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingFloatCount

        Public Property Total As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ' Only this ReadField call among these classes passes a third argument, here
            ' Double.MinValue.
            Total = ReadField(record, "Total", Double.MinValue)
        End Sub
    End Class

End Namespace
