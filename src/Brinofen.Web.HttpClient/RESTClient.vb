Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.Brinofen.Web.HttpClient

    ''' <summary>
    ''' Holds the result of [Get], where Response is the body text cast to T.
    ''' </summary>
    Public Class RestResponse(Of T)
        Public Property Response As T
    End Class

    ''' <summary>GETs ResourceURI; each kind of client adds its own authentication to the request.</summary>
    Public MustInherit Class RESTClient

        ''' <summary>
        ''' Passed to WebRequest.Create on each Get; AWSRestClient sets it in its constructor.
        ''' </summary>
        Public Property ResourceURI As String

        ''' <summary>The body of the answer (T is String); an error status throws a WebException.</summary>
        Public Function [Get](Of T)() As RestResponse(Of T)
            Dim request As HttpWebRequest = CType(WebRequest.Create(ResourceURI), HttpWebRequest)
            request.Method = "GET"
            ' Runs after the method is set and before the send, so any headers a subclass adds go
            ' out with the request.
            Authenticate(request)
            Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                ' The body is read whole as a string and cast through Object, so T must be String
                ' or Object, or the cast throws InvalidCastException.
                Return New RestResponse(Of T) With {.Response = CType(CObj(reader.ReadToEnd()), T)}
            End Using
        End Function

        Protected MustOverride Sub Authenticate(ByVal request As HttpWebRequest)

    End Class

    Public Class BasicAuthenticationRestClient
        Inherits RESTClient

        Private credentials As String

        Public Sub SetCredentials(ByVal userName As String, ByVal password As String)
            ' Example: user a and password b give the UTF-8 bytes of a:b, which encode to Base64
            ' YTpi.
            credentials = Convert.ToBase64String(Encoding.UTF8.GetBytes(userName & ":" & password))
        End Sub

        Protected Overrides Sub Authenticate(ByVal request As HttpWebRequest)
            ' Until SetCredentials is called, the request goes out with no Authorization header.
            If credentials IsNot Nothing Then request.Headers(HttpRequestHeader.Authorization) = "Basic " & credentials
        End Sub

    End Class

    ''' <summary>A client of an AWS API Gateway endpoint: each request is signed with AWS Signature Version 4 (service execute-api).</summary>
    Public Class AWSRestClient
        Inherits RESTClient

        Private ReadOnly region, accessKey, secretKey As String
        Private ReadOnly acceptCompressed As Boolean

        Public Sub New(ByVal url As String, ByVal region As String, ByVal accessKey As String, ByVal secretKey As String, Optional ByVal acceptCompressed As Boolean = False)
            ResourceURI = url
            Me.region = region
            Me.accessKey = accessKey
            Me.secretKey = secretKey
            Me.acceptCompressed = acceptCompressed
        End Sub

        Protected Overrides Sub Authenticate(ByVal request As HttpWebRequest)
            ' Setting AutomaticDecompression also makes the request advertise gzip and deflate.
            If acceptCompressed Then request.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
            Dim uri As Uri = request.RequestUri
            ' One UTC instant feeds both x-amz-date and the scope date, so the two agree even near
            ' midnight.
            Dim now As DateTime = DateTime.UtcNow
            Dim amzDate As String = now.ToString("yyyyMMdd'T'HHmmss'Z'")
            Dim scope As String = String.Format("{0:yyyyMMdd}/{1}/execute-api/aws4_request", now, region)
            ' Builds the canonical query: each pair is unescaped and then re-escaped so raw and
            ' pre-escaped input match, split on the first = only, and the pairs are sorted
            ' ordinally; for example ?b=2&a=x%20y becomes a=x%20y&b=2.
            Dim query As String = String.Join("&", uri.Query.TrimStart("?"c).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries) _
                .Select(Function(pair) String.Join("=", pair.Split({"="c}, 2).Select(Function(part) Uri.EscapeDataString(Uri.UnescapeDataString(part))))) _
                .OrderBy(Function(pair) pair, StringComparer.Ordinal))
            ' The lines are method, path, query, the two signed headers, a blank line that ends
            ' the header block, the signed-header list and the hex SHA-256 of the empty GET body.
            Dim canonicalRequest As String = String.Join(vbLf, "GET", uri.AbsolutePath, query, "host:" & uri.Authority, "x-amz-date:" & amzDate, "", "host;x-amz-date", Hex(SHA256.Create().ComputeHash(New Byte() {})))
            Dim stringToSign As String = String.Join(vbLf, "AWS4-HMAC-SHA256", amzDate, scope, Hex(SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(canonicalRequest))))
            Dim key As Byte() = Encoding.UTF8.GetBytes("AWS4" & secretKey)
            ' The signing key is an HMAC chain: date, region, service and terminator are each
            ' signed using the previous result as the key.
            For Each part As String In {now.ToString("yyyyMMdd"), region, "execute-api", "aws4_request"}
                key = Sign(key, part)
            Next
            ' Must be the exact amzDate that was signed, or the signature will not match.
            request.Headers("x-amz-date") = amzDate
            request.Headers(HttpRequestHeader.Authorization) = String.Format("AWS4-HMAC-SHA256 Credential={0}/{1}, SignedHeaders=host;x-amz-date, Signature={2}", accessKey, scope, Hex(Sign(key, stringToSign)))
        End Sub

        Private Shared Function Sign(ByVal key As Byte(), ByVal text As String) As Byte()
            Using hmac As New HMACSHA256(key)
                Return hmac.ComputeHash(Encoding.UTF8.GetBytes(text))
            End Using
        End Function

        Private Shared Function Hex(ByVal bytes As Byte()) As String
            ' Writes each byte as two lower-case hex digits; for example, bytes 10 and 255 give
            ' 0aff.
            Return String.Concat(bytes.Select(Function(b) b.ToString("x2")))
        End Function

    End Class

End Namespace
