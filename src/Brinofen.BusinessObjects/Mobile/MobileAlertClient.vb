Imports System.Collections.Generic

Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>
    ''' An alert acknowledged on a mobile device: the alert itself and the user's acknowledgement.
    ''' </summary>
    <Serializable()>
    Public Class MobileAlertClient

        Public Property AlertDetails As MobileAlertDetailsClient
        Public Property UserDetails As MobileAlertUserDetailsClient

    End Class

    ''' <summary>The alert a mobile acknowledgement is for.</summary>
    <Serializable()>
    Public Class MobileAlertDetailsClient

        Public Property AlertID As Integer

        Public ReadOnly Property Items As List(Of KeyValuePair(Of String, Object))
            Get
                Return MobileClientItems.FromProperties(Me)
            End Get
        End Property

    End Class

    ''' <summary>Who acknowledged an alert on a mobile device, and when.</summary>
    <Serializable()>
    Public Class MobileAlertUserDetailsClient

        Public Property AlertID As Integer
        Public Property ForUser As Long
        Public Property AcknowledgedOn As Date?

        Public ReadOnly Property Items As List(Of KeyValuePair(Of String, Object))
            Get
                Return MobileClientItems.FromProperties(Me)
            End Get
        End Property

    End Class

End Namespace
