Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTWebService

        Public Property EndpointAddress As String
        Public Property ClientCertificate As String
        Public Property PartnerId As String
        Public Property Password As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all four connection values as strings from the current row; ClientCertificate
        ''' stays text, and nothing here loads a certificate or checks EndpointAddress.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EndpointAddress = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EndpointAddress", Nothing)
            ClientCertificate = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClientCertificate", Nothing)
            PartnerId = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PartnerId", Nothing)
            Password = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Password", Nothing)
        End Sub

    End Class

End Namespace
