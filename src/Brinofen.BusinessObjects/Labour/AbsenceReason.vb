Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>
    ''' Serializable lets both auto-properties' backing fields be serialized with the object.
    ''' </summary>
    <Serializable()>
    Public Class AbsenceReason

        Public Property AbsenceReasonID As Long
        Public Property AbsenceReason As String

    End Class

End Namespace
