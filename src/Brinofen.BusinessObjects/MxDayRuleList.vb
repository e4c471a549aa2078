Namespace Global.Brinofen.BusinessObjects

    Public Class MxDayRuleList
        Inherits List(Of MxDayRule)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until the reader is exhausted, one MxDayRule per row, and leaves the reader open
        ''' for its owner.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxDayRule(reader))
            End While
        End Sub

    End Class

End Namespace
