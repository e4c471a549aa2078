Namespace Global.Brinofen.BusinessObjects

    Public Class ItemBomDDLList
        Inherits List(Of ItemBomDDL)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ItemBomDDL(reader))
            End While
        End Sub

    End Class

End Namespace
