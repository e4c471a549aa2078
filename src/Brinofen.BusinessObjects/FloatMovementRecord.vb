Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a summary with a movement list; both start as Nothing until set.
    ''' </summary>
    <Serializable()>
    Public Class FloatMovementRecord

        Public Property Summary As FloatMovementSummary
        Public Property Movements As FloatMovementList

    End Class

End Namespace
