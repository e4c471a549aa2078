Namespace Global.Brinofen.BusinessObjects

    Public Class FormulaList
        Inherits List(Of Formula)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' One Formula per row until Read returns False, which leaves the reader at its end.
            While reader.Read()
                Add(New Formula(reader))
            End While
        End Sub

    End Class

End Namespace
