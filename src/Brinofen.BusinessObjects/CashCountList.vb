Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CashCountList
        Inherits List(Of CashCount)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one CashCount per row, in reader order; each count's Details stays empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CashCount(reader))
            End While
        End Sub
    End Class

End Namespace
