Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemGroup with one entry per reader row, in reader order.
    ''' </summary>
    Public Class ItemGroupList
        Inherits List(Of ItemGroup)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' An empty result set leaves the list empty. The reader is left at its end, open.
            While reader.Read()
                Add(New ItemGroup(reader))
            End While
        End Sub

    End Class

End Namespace
