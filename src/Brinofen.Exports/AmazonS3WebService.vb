Imports Amazon.S3
Imports Amazon.S3.Model

Namespace Global.Brinofen.Exports
    ''' <summary>
    ''' Delivers a file to an S3 bucket. The endpoint is the bucket's address, path style
    ''' (https://host/bucket/folder, or s3://bucket/folder for AWS itself); the partner id and
    ''' password are the access key and secret key, and the certificate field, when set, the
    ''' signing region.
    ''' </summary>
    Public Class AmazonS3WebService
        Implements Global.Brinofen.Exports.Interfaces.IWebServiceDelivery

        Public Sub DeliverStream(ByVal fileName As String, ByVal stream As System.IO.Stream, ByVal endpointAddress As String, ByVal clientCertificate As String, ByVal partnerId As String, ByVal password As String) Implements Global.Brinofen.Exports.Interfaces.IWebServiceDelivery.DeliverStream
            Dim endpoint As New Uri(endpointAddress)
            Dim config As New AmazonS3Config With {.ForcePathStyle = True}
            Dim path As String = endpoint.AbsolutePath.Trim("/"c)
            Dim bucket As String
            If endpoint.Scheme = "s3" Then
                bucket = endpoint.Host
                config.RegionEndpoint = Amazon.RegionEndpoint.GetBySystemName(If(String.IsNullOrEmpty(clientCertificate), "us-east-1", clientCertificate))
            Else
                config.ServiceURL = endpoint.GetLeftPart(UriPartial.Authority)
                If Not String.IsNullOrEmpty(clientCertificate) Then config.AuthenticationRegion = clientCertificate
                Dim slash = path.IndexOf("/"c)
                bucket = If(slash < 0, path, path.Substring(0, slash))
                path = If(slash < 0, String.Empty, path.Substring(slash + 1))
            End If
            Dim key = If(String.IsNullOrEmpty(path), String.Empty, path & "/") & System.IO.Path.GetFileName(fileName)
            Using client As New AmazonS3Client(partnerId, password, config)
                client.PutObject(New PutObjectRequest With {.BucketName = bucket, .Key = key, .InputStream = stream, .AutoCloseStream = False})
            End Using
        End Sub
    End Class
End Namespace
