Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' No reader constructor; the caller sets GroupName and GroupID.
    ''' </summary>
    Public Class Group

        Public Property GroupName As String
        Public Property GroupID As Long

    End Class

End Namespace
