Imports System.Runtime.CompilerServices
Imports RENVATEC.Utilities

Namespace Interfaces

    ''' <summary>
    ''' value.CompressObject() and bytes.DecompressObject(Of T)() in the default format. They sit in
    ''' Brinofen.Services.Interfaces, which the messages that call them import: an extension method
    ''' that any object takes would hide mod_RENVATEC_Compression's CompressObject from the classes
    ''' that call it by its plain name.
    ''' </summary>
    Public Module CompressionExtensions

        <Extension()>
        Public Function CompressObject(Of T)(ByVal value As T) As Byte()
            Return mod_RENVATEC_Compression.CompressObject(value, CompressionFormat.Default)
        End Function

        <Extension()>
        Public Function DecompressObject(Of T)(ByVal data() As Byte) As T
            Return mod_RENVATEC_Compression.DecompressObject(Of T)(data, CompressionFormat.Default)
        End Function

    End Module

End Namespace
