Imports RENVATEC.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The state-engine state and the display colour of each FulfillmentState.</summary>
    Public Module FulfillmentStateHelper

        Public Function GetStateFromFulfillmentState(ByVal fulfillmentState As FulfillmentState) As State
            ' Wraps the enum in a new State, the same way FulfillmentOrder.State builds one from a
            ' stored status.
            Return New State(fulfillmentState)
        End Function

        Public Function GetFulfillmentStateColour(ByVal fulfillmentState As FulfillmentState) As String
            ' Complete has no Case of its own, so it and any code outside the enum, such as a
            ' status of 9 cast to FulfillmentState, fall to Case Else and return Gray.
            Select Case fulfillmentState
                Case FulfillmentState.Ordered : Return "Blue"
                Case FulfillmentState.Approved : Return "Green"
                Case FulfillmentState.Rejected : Return "Red"
                Case FulfillmentState.Released : Return "Purple"
                Case FulfillmentState.Committed : Return "Teal"
                Case FulfillmentState.Backorder : Return "Orange"
                Case FulfillmentState.InProgress : Return "Gold"
                Case FulfillmentState.Packing : Return "Brown"
                Case Else : Return "Gray"
            End Select
        End Function

    End Module

End Namespace
