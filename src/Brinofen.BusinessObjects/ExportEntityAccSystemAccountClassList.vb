Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemAccountClassList
        Inherits List(Of ExportEntityAccSystemAccountClass)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, adding one account class row each time; no rows gives
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystemAccountClass(reader))
            End While
        End Sub

    End Class

End Namespace
