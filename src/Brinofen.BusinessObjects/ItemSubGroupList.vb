Namespace Global.Brinofen.BusinessObjects

    Public Class ItemSubGroupList
        Inherits List(Of ItemSubGroup)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ItemSubGroup(reader))
            End While
        End Sub

    End Class

End Namespace
