Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Raised by a workflow task's check to put the task into the given status.</summary>
    <Serializable()>
    Public Class WorkFlowErrorException
        Inherits Exception

        Public Property StatusID As Integer
        Public Property TaskStatusID As Long

        Public Sub New(ByVal message As String, ByVal statusID As Integer)
            MyBase.New(message)
            Me.StatusID = statusID
        End Sub

    End Class

End Namespace
