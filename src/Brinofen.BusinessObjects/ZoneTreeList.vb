Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Row of a zone tree: a zone with its zone type, read by column name through ReadField instead
    ''' of MxDataUtility.
    ''' </summary>
    Public Class ZoneTree

        Public Property ZoneTypeId As Long
        Public Property ZoneType As String
        Public Property ZoneId As Integer
        Public Property Zone As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Expects the reader to be on a row already; ZoneTreeList's constructor advances it before
        ''' each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ZoneTypeId = ReadField(reader, "ZoneTypeId")
            ZoneType = ReadField(reader, "ZoneType")
            ZoneId = ReadField(reader, "ZoneId")
            Zone = ReadField(reader, "Zone")
        End Sub

    End Class

    Public Class ZoneTreeList
        Inherits List(Of ZoneTree)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ZoneTree for each row left in the reader, in result order.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ZoneTree(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
