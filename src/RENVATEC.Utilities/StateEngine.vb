Namespace Global.RENVATEC.Utilities

    ''' <summary>A state of a workflow item (e.g. a fulfilment order's FulfillmentState); states with equal values are equal.</summary>
    Public Class State

        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub

        Public ReadOnly Property Value As Object

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is State AndAlso Object.Equals(Value, DirectCast(obj, State).Value)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return If(Value Is Nothing, 0, Value.GetHashCode())
        End Function

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function

        Public Shared Operator =(ByVal left As State, ByVal right As State) As Boolean
            Return Object.Equals(left, right)
        End Operator

        Public Shared Operator <>(ByVal left As State, ByVal right As State) As Boolean
            Return Not Object.Equals(left, right)
        End Operator

    End Class

    ''' <summary>
    ''' The named actions that take an item from one state to another. The items are any objects
    ''' with a settable State property (read late-bound).
    ''' </summary>
    Public Class StateEngine

        Private ReadOnly transitions As New List(Of Tuple(Of State, String, State))

        Public Sub AddStateTransition(ByVal fromState As State, ByVal action As String, ByVal toState As State)
            transitions.Add(Tuple.Create(fromState, action, toState))
        End Sub

        Public Function ContainsStateTransition(ByVal fromState As State, ByVal action As String) As Boolean
            Return NextState(fromState, action) IsNot Nothing
        End Function

        ''' <summary>The state the action would take the item to, or Nothing when the action doesn't apply.</summary>
        Public Function PeekStateTransition(ByVal item As Object, ByVal action As String) As State
            Return NextState(item.State, action)
        End Function

        ''' <summary>Moves the item to the state the action leads to; an action that doesn't apply to its state throws.</summary>
        Public Sub PerformStateTransition(ByVal item As Object, ByVal action As String)
            Dim target As State = PeekStateTransition(item, action)
            If target Is Nothing Then Throw New InvalidOperationException(String.Format("No transition '{0}' from state {1}.", action, item.State))
            item.State = target
        End Sub

        ''' <summary>The action from one state to the other, or an empty string.</summary>
        Public Function GetAction(ByVal fromState As State, ByVal toState As State) As String
            Dim found = transitions.FirstOrDefault(Function(t) t.Item1 = fromState AndAlso t.Item3 = toState)
            Return If(found Is Nothing, String.Empty, found.Item2)
        End Function

        Public Function GetNextStateList(ByVal item As Object) As List(Of State)
            Dim current As State = item.State
            Return (From t In transitions Where t.Item1 = current Select t.Item3).ToList()
        End Function

        Public Function GetNextActionList(ByVal item As Object) As List(Of String)
            Dim current As State = item.State
            Return (From t In transitions Where t.Item1 = current Select t.Item2).ToList()
        End Function

        Private Function NextState(ByVal fromState As State, ByVal action As String) As State
            Return transitions.Where(Function(t) t.Item1 = fromState AndAlso t.Item2 = action).Select(Function(t) t.Item3).FirstOrDefault()
        End Function

    End Class

End Namespace
