Namespace Global.Brinofen.BusinessObjects

    Public Class EntityFeeList
        Inherits List(Of EntityFee)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops until Read returns False, building one EntityFee per row; no rows leaves the list
        ''' empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityFee(reader))
            End While
        End Sub

    End Class

End Namespace
