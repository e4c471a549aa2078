Namespace Global.Brinofen.BusinessObjects

    Public Class MxShiftList
        Inherits List(Of MxShift)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops until Read returns False; an empty result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxShift(reader))
            End While
        End Sub

    End Class

End Namespace
