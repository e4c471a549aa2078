Imports Brinofen.MessageQueuing.Interfaces
Imports System.Messaging

Namespace BaseSystem.Queues

	Partial Public Class mxPolledData_TA_Message

		''' <summary>Punches are posted by the polling server, which reads the message's fields.</summary>
		Public Function PerformAction(ByVal message As Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
			Return ActionResult.NONE
		End Function

	End Class

End Namespace
