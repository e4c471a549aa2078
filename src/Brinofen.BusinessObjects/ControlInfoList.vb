Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ControlInfoList
        Inherits List(Of ControlInfo)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one ControlInfo per remaining row of the reader, in read order. An empty reader
        ''' leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ControlInfo(reader))
            End While
        End Sub
    End Class

End Namespace
