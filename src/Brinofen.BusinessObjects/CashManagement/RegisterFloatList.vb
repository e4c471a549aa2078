Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' One register float number and whether it is in use. Both values come from ReadField on the
    ''' reader's current row.
    ''' </summary>
    Public Class RegisterFloat

        Public Property FloatNumber As Integer
        Public Property Inuse As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            FloatNumber = ReadField(reader, "FloatNumber")
            Inuse = ReadField(reader, "Inuse")
        End Sub

    End Class

    Public Class RegisterFloatList
        Inherits List(Of RegisterFloat)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates one RegisterFloat per remaining row and passes includeLinkedObjectData to each
        ''' one unchanged. An empty reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New RegisterFloat(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
