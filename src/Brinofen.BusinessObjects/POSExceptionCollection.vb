Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Loads POSException items, each holding one code from the ExceptionCode column, into a list
    ''' whose reader constructor keeps calling Read until no rows remain. The Contains overload
    ''' matches by code with the = operator through Exists, so it answers True as soon as any one
    ''' item's code equals the argument and False for an empty list.
    ''' </summary>
    Public Class POSException

        Public Property ExceptionCode As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ExceptionCode = ReadField(reader, "ExceptionCode")
        End Sub

    End Class

    Public Class POSExceptionCollection
        Inherits List(Of POSException)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New POSException(reader, includeLinkedObjectData))
            End While
        End Sub

        Public Overloads Function Contains(ByVal exceptionCode As String) As Boolean
            Return Exists(Function(e) e.ExceptionCode = exceptionCode)
        End Function

    End Class

End Namespace
