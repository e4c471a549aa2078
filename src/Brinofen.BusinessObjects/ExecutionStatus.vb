Imports RENVATEC.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The outcome of one action on one object; the Reference slots carry what the caller packs into them.</summary>
    Public Class ExecutionStatus

        ''' <summary>
        ''' No constructor here sets ExecutionState, so it keeps its default unless a caller assigns
        ''' it.
        ''' </summary>
        Public Property ExecutionCode As ExecutionStatusCode
        Public Property ExecutionState As State
        Public Property ExecutionText As String
        Public Property ObjectType As Type
        Public Property ObjectID As Long
        Public Property StringReference As String
        Public Property IntegerReference As Integer
        Public Property IntegerReference2 As Integer
        Public Property ListOfStringReference As List(Of String)
        Public Property ObjectReference As Object
        Public Property ObjectReference2 As Object
        Public Property ObjectReference3 As Object
        ''' <summary>
        ''' Lets one status carry a nested list of statuses, so outcomes can form a tree.
        ''' </summary>
        Public Property ExecutionStatusListReference As ExecutionStatusList

        Public Sub New()
        End Sub

        ''' <summary>
        ''' For outcomes that are not tied to an object; ExecutionStatusList's single-code
        ''' constructor uses it with String.Empty as the text.
        ''' </summary>
        Public Sub New(ByVal executionCode As ExecutionStatusCode, ByVal executionText As String)
            Me.ExecutionCode = executionCode
            Me.ExecutionText = executionText
        End Sub

        ''' <summary>
        ''' Ties the outcome to one object by its type and ID, and leaves ExecutionText as Nothing.
        ''' </summary>
        Public Sub New(ByVal executionCode As ExecutionStatusCode, ByVal objectType As Type, ByVal objectID As Long)
            Me.ExecutionCode = executionCode
            Me.ObjectType = objectType
            Me.ObjectID = objectID
        End Sub

    End Class

End Namespace
