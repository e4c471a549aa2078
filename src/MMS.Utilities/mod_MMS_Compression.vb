Imports System.Text
Imports RENVATEC.Utilities

Namespace Global.MMS.Utilities

    ''' <summary>The older compression module: bytes as mod_RENVATEC_Compression, strings as UTF-8 deflated to Base64.</summary>
    Public Module mod_MMS_Compression

        ''' <summary>
        ''' Passes data and format through to mod_RENVATEC_Compression.CompressByteArray and returns
        ''' its bytes.
        ''' </summary>
        Public Function CompressByteArray(ByVal data() As Byte, ByVal format As CompressionFormat, Optional ByVal method As [Enum] = Nothing) As Byte()
            Return mod_RENVATEC_Compression.CompressByteArray(data, format)
        End Function

        ''' <summary>
        ''' Passes data and format through to mod_RENVATEC_Compression.DecompressByteArray.
        ''' </summary>
        Public Function DecompressByteArray(ByVal data() As Byte, ByVal format As CompressionFormat) As Byte()
            Return mod_RENVATEC_Compression.DecompressByteArray(data, format)
        End Function

        Public Function CompressStringToBase64(ByVal text As String) As String
            ' Encodes as UTF-8, compresses with CompressionFormat.Default, then Base64-encodes so
            ' the result is printable text; Nothing text throws from GetBytes.
            Return Convert.ToBase64String(CompressByteArray(Encoding.UTF8.GetBytes(text), CompressionFormat.Default))
        End Function

        Public Function DecompressBase64String(ByVal base64 As String) As String
            ' Reverses CompressStringToBase64 step by step; text that is not valid Base64 throws
            ' FormatException, and only data compressed with the Default format round-trips.
            Return Encoding.UTF8.GetString(DecompressByteArray(Convert.FromBase64String(base64), CompressionFormat.Default))
        End Function

    End Module

End Namespace
