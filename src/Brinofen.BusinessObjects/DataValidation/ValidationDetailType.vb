Namespace Global.Brinofen.BusinessObjects.DataValidation

    Public Class ValidationDetailType

        ''' <summary>
        ''' Nullable, so an instance can carry no ID.
        ''' </summary>
        Public Property ValidationDetailTypeID As Long?
        Public Property PollPOSID As Long
        Public Property Code As String
        Public Property Description As String
        Public Property ValidationCode As String
        Public Property DisplayOrder As Integer
        ''' <summary>
        ''' Plain Boolean here, while ValidationDetail.Visible is Boolean?.
        ''' </summary>
        Public Property Visible As Boolean

        ''' <summary>
        ''' Private, so code outside the class must supply every value through the seven-argument
        ''' constructor.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Copies each argument to its property unchanged; none is checked, so a Nothing code or
        ''' description is stored as given.
        ''' </summary>
        Public Sub New(ByVal validationDetailTypeID As Long?, ByVal pollPOSID As Long, ByVal code As String, ByVal description As String,
                       ByVal validationCode As String, ByVal displayOrder As Integer, ByVal visible As Boolean)
            Me.ValidationDetailTypeID = validationDetailTypeID
            Me.PollPOSID = pollPOSID
            Me.Code = code
            Me.Description = description
            Me.ValidationCode = validationCode
            Me.DisplayOrder = displayOrder
            Me.Visible = visible
        End Sub

    End Class

End Namespace
