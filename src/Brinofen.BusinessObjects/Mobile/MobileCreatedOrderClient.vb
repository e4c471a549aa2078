Imports System.Collections.Generic

Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>An order created on a mobile device, queued to be added to the store's orders.</summary>
    <Serializable()>
    Public Class MobileCreatedOrderClient

        Public Property MobileCreatedOrderID As Long

        Public ReadOnly Property Items As List(Of KeyValuePair(Of String, Object))
            Get
                Return MobileClientItems.FromProperties(Me)
            End Get
        End Property

    End Class

End Namespace
