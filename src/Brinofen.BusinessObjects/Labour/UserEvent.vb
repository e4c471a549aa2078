Namespace Global.Brinofen.BusinessObjects.Labour

    Public Class UserEvent

        ''' <summary>
        ''' The enum has a single member, LastModified, with the value 0.
        ''' </summary>
        Public Enum EventTypeEnum
            LastModified = 0
        End Enum

        Public Property EventDateTime As DateTime
        Public Property UserID As Long
        ''' <summary>
        ''' EventEnum is an Integer, not an EventTypeEnum, so a value of 0 is what corresponds to
        ''' EventTypeEnum.LastModified.
        ''' </summary>
        Public Property EventEnum As Integer
        Public Property ByUserFullName As String
        Public Property UserEventID As Long

        ''' <summary>
        ''' Leaves every property at its default: a zero date and 0 IDs.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

End Namespace
