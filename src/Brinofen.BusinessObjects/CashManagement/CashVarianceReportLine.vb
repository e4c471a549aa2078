Namespace Global.Brinofen.BusinessObjects.CashManagement

    <Serializable()>
    Public Class CashVarianceReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property CashOver As Decimal
        Public Property CashUnder As Decimal
        Public Property CashVariance As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads from a DataRow, not a reader, so it works on rows of a table already loaded in
        ''' memory. CashVariance is taken as stored, not computed from CashOver and CashUnder.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            CashOver = ReadField(row, "CashOver")
            CashUnder = ReadField(row, "CashUnder")
            CashVariance = ReadField(row, "CashVariance")
        End Sub
    End Class

End Namespace
