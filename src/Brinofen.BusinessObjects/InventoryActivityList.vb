Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryActivityList
        Inherits List(Of InventoryActivity)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each construction and stops at the first False, so the list has one
        ''' entry per row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New InventoryActivity(reader))
            End While
        End Sub

    End Class

End Namespace
