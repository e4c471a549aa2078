Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>The date a stock movement applies from, and the date it applied from before a change, if any.</summary>
    <Serializable()>
    Public Class ApplyDateHolder

        Public Property ApplyDate As Date
        Public Property OriginalApplyDate As Date?

        Public Sub New(ByVal applyDate As Date)
            Me.ApplyDate = applyDate
        End Sub

    End Class

End Namespace
