Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain holder with no loading constructor; callers set all three properties themselves.
    ''' </summary>
    Public Class EntityLocation

        Public Property EntityID As Long
        Public Property EntityLocationID As Long
        Public Property LocationType As String

    End Class

End Namespace
