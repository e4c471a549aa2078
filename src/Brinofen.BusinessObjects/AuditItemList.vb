Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AuditItemList
        Inherits List(Of AuditItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row and builds one AuditItem per row, in reader order.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New AuditItem(reader))
            End While
        End Sub
    End Class

End Namespace
