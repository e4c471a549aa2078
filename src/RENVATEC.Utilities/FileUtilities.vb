Imports System.IO
Imports System.Threading

Namespace Global.RENVATEC.Utilities

    ''' <summary>File reads and writes that try again while another process holds the file (retries, with delayMs between tries).</summary>
    Public Class FileUtilities

        Public Shared Function ReadAllText(ByVal path As String, ByVal retries As Integer, ByVal delayMs As Integer) As String
            Return WithRetries(Function() File.ReadAllText(path), retries, delayMs)
        End Function

        Public Shared Function ReadAllBytes(ByVal path As String, ByVal retries As Integer, ByVal delayMs As Integer) As Byte()
            Return WithRetries(Function() File.ReadAllBytes(path), retries, delayMs)
        End Function

        Public Shared Sub WriteAllText(ByVal path As String, ByVal contents As String, ByVal retries As Integer, ByVal delayMs As Integer)
            WithRetries(Function()
                            File.WriteAllText(path, contents)
                            Return True
                        End Function, retries, delayMs)
        End Sub

        Public Shared Sub WriteAllBytes(ByVal path As String, ByVal bytes() As Byte, ByVal retries As Integer, ByVal delayMs As Integer)
            WithRetries(Function()
                            File.WriteAllBytes(path, bytes)
                            Return True
                        End Function, retries, delayMs)
        End Sub

        ''' <summary>An IOException other than a missing file or folder is tried again, up to retries times; the last one is thrown.</summary>
        Private Shared Function WithRetries(Of T)(ByVal action As Func(Of T), ByVal retries As Integer, ByVal delayMs As Integer) As T
            For attempt As Integer = 1 To retries
                Try
                    Return action()
                Catch ex As IOException When attempt < retries AndAlso Not TypeOf ex Is FileNotFoundException AndAlso Not TypeOf ex Is DirectoryNotFoundException
                    Thread.Sleep(delayMs)
                End Try
            Next
            Return action()
        End Function

    End Class

    Public Class XmlUtilities

        Public Shared Function CreateAttribute(ByVal document As Xml.XmlDocument, ByVal name As String, ByVal value As String) As Xml.XmlAttribute
            Dim attribute As Xml.XmlAttribute = document.CreateAttribute(name)
            attribute.Value = value
            Return attribute
        End Function

        ''' <summary>The text escaped for an XML attribute value or element.</summary>
        Public Shared Function XMLEncode(ByVal text As String) As String
            Return Security.SecurityElement.Escape(text)
        End Function

    End Class

End Namespace
