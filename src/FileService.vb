''' <summary>
''' Labels a file "Unicode" or "ASCII" from its first four bytes, returning "Unicode" only for a
''' UTF-8, UTF-16 LE/BE or UTF-32 BE byte order mark. It returns an empty string when the file is
''' missing or cannot seek.
''' </summary>
Public Class FileService
    Public Shared Function DetectEncoding(ByVal filename As String) As String
        Dim bytes As Byte()
        Dim fs As System.IO.FileStream
        Dim result As String = ""

        If (System.IO.File.Exists(filename) = True) Then

            fs = New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            If (fs.CanSeek = True) Then
                ' Creates five elements (indices 0 to 4); only four are read, and bytes past the
                ' end of a short file stay 0, so an empty file gives "ASCII".
                ReDim bytes(4)
                fs.Read(bytes, 0, 4)
                If (bytes(0) = &HEF And bytes(1) = &HBB And bytes(2) = &HBF) _
                    Or (bytes(0) = &HFF And bytes(1) = &HFE) _
                    Or (bytes(0) = &HFE And bytes(1) = &HFF) _
                    Or (bytes(0) = 0 And bytes(1) = 0 And bytes(2) = &HFE And bytes(3) = &HFF) Then

                    result = "Unicode"
                Else
                    result = "ASCII"
                End If
                fs.Seek(0, IO.SeekOrigin.Begin)
            End If
            fs.Close()
        End If
        Return result
    End Function
End Class
