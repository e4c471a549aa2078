' Stands in for Xceed.Compression's CompressionMethod (Xceed's commercial compression library, not
' served). The code only names the method; RENVATEC.Utilities' compression does the work with
' System.IO.Compression.
Namespace Global.Xceed.Compression

    Public Enum CompressionMethod
        Deflated = 8
        Deflated64 = 9
    End Enum

End Namespace
