Imports Brinofen.MessageQueuing.Interfaces
Imports System.Messaging

Namespace BaseSystem.Queues

	''' <summary>Tells each server that reads the cache queue to clear a key of its ServiceCache.</summary>
	<Serializable>
	Public Class mxPolledData_Control_Message
		Inherits mxPolledData_Message

		''' <summary>
		''' PerformAction does not read Action, so every message clears, and Clear is the only
		''' value.
		''' </summary>
		Public Enum ControlAction
			Clear
		End Enum

		Public Property Action As ControlAction
		Public Property Key As String
		''' <summary>
		''' MultiKey is set only by the first constructor, and SpecificKey only by the second. The
		''' unused one stays False or Nothing.
		''' </summary>
		Public Property MultiKey As Boolean
		Public Property SpecificKey As String

		Public Sub New()
		End Sub

		Public Sub New(ByVal action As ControlAction, ByVal key As String, ByVal multiKey As Boolean)
			Me.Action = action
			Me.Key = key
			Me.MultiKey = multiKey
		End Sub

		Public Sub New(ByVal action As ControlAction, ByVal key As String, ByVal specificKey As String)
			Me.Action = action
			Me.Key = key
			Me.SpecificKey = specificKey
		End Sub

		Public Overrides Function PerformAction(ByVal message As Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult
			' The choice depends only on SpecificKey being Nothing. For example, Key "X" with
			' SpecificKey "" calls ClearCacheSpecific("X", ""), whereas Key "X" with SpecificKey
			' Nothing and MultiKey True calls ClearCache("X", True).
			If SpecificKey Is Nothing Then
				ServiceCache.ClearCache(Key, MultiKey)
			Else
				ServiceCache.ClearCacheSpecific(Key, SpecificKey)
			End If
			Return ActionResult.Succeeded
		End Function

	End Class

End Namespace
