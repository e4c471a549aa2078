Namespace Global.Brinofen.Reporting.BusinessObjects.DataInquiry

    ''' <summary>One set of data that an inquiry asks for, by name.</summary>
    <Serializable()>
    Public Class DataInquiryRequestType

        Public Property Name As String

    End Class

End Namespace
