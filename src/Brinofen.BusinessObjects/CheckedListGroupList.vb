Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CheckedListGroupList
        Inherits List(Of CheckedListGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each Read positions the reader before CheckedListGroup reads it as an IDataRecord, so
        ''' the list holds one pair per row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CheckedListGroup(reader))
            End While
        End Sub
    End Class

End Namespace
