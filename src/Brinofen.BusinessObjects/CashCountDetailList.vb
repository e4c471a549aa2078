Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CashCountDetailList
        Inherits List(Of CashCountDetail)

        ''' <summary>
        ''' Not read from the reader; it stays Nothing until set through SetDenominations or the
        ''' property.
        ''' </summary>
        Public Property Denominations As DenominationSet

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one CashCountDetail per row until Read returns False; Denominations is left
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CashCountDetail(reader))
            End While
        End Sub

        ''' <summary>
        ''' Has the same effect as assigning the property; the existing lines are not checked
        ''' against the new set.
        ''' </summary>
        Public Sub SetDenominations(ByVal denominations As DenominationSet)
            Me.Denominations = denominations
        End Sub

    End Class

End Namespace
