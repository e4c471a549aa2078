Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemRecipeUsage with one entry per row, in the order the reader returns
    ''' them.
    ''' </summary>
    Public Class ItemRecipeUsageList
        Inherits List(Of ItemRecipeUsage)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The loop runs until Read returns False, so an empty result set gives an empty list.
            ' The reader stays open at its end.
            While reader.Read()
                Add(New ItemRecipeUsage(reader))
            End While
        End Sub

    End Class

End Namespace
