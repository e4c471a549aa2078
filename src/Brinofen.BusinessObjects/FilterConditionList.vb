Namespace Global.Brinofen.BusinessObjects

    Public Class FilterConditionList
        Inherits List(Of FilterCondition)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FilterCondition(reader))
            End While
        End Sub

    End Class

End Namespace
