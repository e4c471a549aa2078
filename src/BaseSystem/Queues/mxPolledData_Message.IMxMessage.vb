Imports Brinofen.MessageQueuing.Interfaces
Imports System.Messaging

Namespace BaseSystem.Queues

	Partial Public Class mxPolledData_Message

		''' <summary>
		''' Private explicit implementations that pass each get and set straight to the class's own
		''' members, so the interface view and the class view share one value.
		''' </summary>
		Private Property IMxMessage_PolledDate As Date Implements IMxMessage.PolledDate
			Get
				Return PolledDate
			End Get
			Set(value As Date)
				PolledDate = value
			End Set
		End Property

		Private Property IMxMessage_TransactionId As Long Implements IMxMessage.TransactionId
			Get
				Return TransactionId
			End Get
			Set(value As Long)
				TransactionId = value
			End Set
		End Property

		Private Property IMxMessage_DatabaseName As String Implements IMxMessage.DatabaseName
			Get
				Return DatabaseName
			End Get
			Set(value As String)
				DatabaseName = value
			End Set
		End Property

		Private Property IMxMessage_UserInfo As String Implements IMxMessage.UserInfo
			Get
				Return UserInfo
			End Get
			Set(value As String)
				UserInfo = value
			End Set
		End Property

		''' <summary>
		''' Read-only forwards. Whatever the class computes for DataSource and
		''' MessageTypeDescription is what queue code sees through IMxMessage.
		''' </summary>
		Private ReadOnly Property IMxMessage_DataSource As IList Implements IMxMessage.DataSource
			Get
				Return DataSource
			End Get
		End Property

		Private ReadOnly Property IMxMessage_MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
			Get
				Return MessageTypeDescription
			End Get
		End Property

		Private Sub IMxMessage_Compress() Implements IMxMessage.Compress
			' Calls the class's own Compress, so any packing the class does also happens when
			' queue code compresses through IMxMessage.
			Compress()
		End Sub

		''' <summary>Polled sales are posted by the polling server, which reads GetTransaction; a control message acts itself.</summary>
		Public Overridable Function PerformAction(ByVal message As Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
			' Returns NONE without reading either argument. The method is Overridable, and
			' mxPolledData_Control_Message overrides it to clear the cache.
			Return ActionResult.NONE
		End Function

	End Class

End Namespace
