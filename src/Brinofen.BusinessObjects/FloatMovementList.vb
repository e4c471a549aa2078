Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class FloatMovementList
        Inherits List(Of FloatMovement)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read comes before each row, so a row the caller already read is skipped; no rows
            ' gives an empty list.
            While reader.Read()
                Add(New FloatMovement(reader))
            End While
        End Sub

    End Class

End Namespace
