Namespace Global.Brinofen.Exports.Interfaces
    Public Interface IWebServiceDelivery
        ''' <summary>
        ''' Sends the stream as a file named after fileName to the endpoint, authenticating with the
        ''' given credentials.
        ''' </summary>
        Sub DeliverStream(fileName As String, stream As IO.Stream, endpointAddress As String, clientCertificate As String, partnerId As String, password As String)
    End Interface
End Namespace
