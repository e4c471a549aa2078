Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Global.RENVATEC.Utilities

    ''' <summary>
    ''' The container of compressed bytes: Zip is a zip archive of one entry, Standard is gzip, the
    ''' rest are a raw deflate stream. Objects are serialised with BinaryFormatter whatever the
    ''' format; a DataSet under BinaryFormatter also uses its binary remoting format.
    ''' </summary>
    Public Enum CompressionFormat
        ''' <summary>
        ''' Default, like every value except Zip and Standard, selects the raw deflate stream in
        ''' CompressByteArray and DecompressByteArray. It is also the format that CompressObject and
        ''' DecompressObject use when the caller gives none.
        ''' </summary>
        [Default]
        Original
        Standard
        Xceed
        Zip
        Binary
        BinaryFormatter
        SOAP
    End Enum

    ''' <summary>
    ''' Compression on System.IO.Compression. The method argument is Xceed's CompressionMethod, which
    ''' callers still name; System.IO.Compression always deflates.
    ''' </summary>
    Public Module mod_RENVATEC_Compression

        ''' <summary>
        ''' Writes the whole array through the chosen compressor into one memory buffer. Each
        ''' compressor is opened with leaveOpen True, so disposing it writes its final block into
        ''' output without closing output. That is why ToArray runs only after the inner Using ends.
        ''' An empty array still gives a valid archive, gzip stream or deflate stream.
        ''' </summary>
        Public Function CompressByteArray(ByVal data() As Byte, ByVal format As CompressionFormat, Optional ByVal method As [Enum] = Nothing) As Byte()
            Using output As New MemoryStream()
                If format = CompressionFormat.Zip Then
                    ' The entry is always named "data", but DecompressByteArray reads entry 0
                    ' whatever its name. The entry stream is disposed before the archive, and
                    ' disposing the archive writes the zip's closing directory into output.
                    Using archive As New ZipArchive(output, ZipArchiveMode.Create, True), entry As Stream = archive.CreateEntry("data").Open()
                        entry.Write(data, 0, data.Length)
                    End Using
                Else
                    ' Gzip wraps the same deflate data in a header and a trailer, so bytes
                    ' compressed as Standard must be decompressed as Standard and as nothing else.
                    ' The CType gives both branches of If the common type Stream.
                    Using stream As Stream = If(format = CompressionFormat.Standard, New GZipStream(output, CompressionLevel.Optimal, True), CType(New DeflateStream(output, CompressionLevel.Optimal, True), Stream))
                        stream.Write(data, 0, data.Length)
                    End Using
                End If
                Return output.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Mirrors CompressByteArray, so the format must be the one used to compress. Bytes in
        ''' another container either do not decode or throw; for example, non-zip bytes make
        ''' ZipArchive throw InvalidDataException. The whole result is held in memory.
        ''' </summary>
        Public Function DecompressByteArray(ByVal data() As Byte, ByVal format As CompressionFormat) As Byte()
            Using input As New MemoryStream(data), output As New MemoryStream()
                If format = CompressionFormat.Zip Then
                    ' Only the first entry is read, which is the single entry CompressByteArray
                    ' writes. An archive with no entries makes Entries(0) throw
                    ' ArgumentOutOfRangeException.
                    Using archive As New ZipArchive(input, ZipArchiveMode.Read), entry As Stream = archive.Entries(0).Open()
                        entry.CopyTo(output)
                    End Using
                Else
                    Using stream As Stream = If(format = CompressionFormat.Standard, New GZipStream(input, CompressionMode.Decompress), CType(New DeflateStream(input, CompressionMode.Decompress), Stream))
                        stream.CopyTo(output)
                    End Using
                End If
                Return output.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Serialises value with BinaryFormatter into a buffer, then compresses that buffer's bytes
        ''' in format. A type that is not serialisable makes Serialize throw SerializationException
        ''' before anything is compressed.
        ''' </summary>
        Public Function CompressObject(Of T)(ByVal value As T, Optional ByVal format As CompressionFormat = CompressionFormat.Default, Optional ByVal method As [Enum] = Nothing) As Byte()
            Using buffer As New MemoryStream()
                Call New BinaryFormatter().Serialize(buffer, value)
                Return CompressByteArray(buffer.ToArray(), format)
            End Using
        End Function

        ''' <summary>
        ''' Reverses CompressObject: it decompresses in the same format, deserialises, then casts to
        ''' T. The cast throws InvalidCastException when the stored object is of another type.
        ''' </summary>
        Public Function DecompressObject(Of T)(ByVal data() As Byte, Optional ByVal format As CompressionFormat = CompressionFormat.Default) As T
            Using buffer As New MemoryStream(DecompressByteArray(data, format))
                Return CType(New BinaryFormatter().Deserialize(buffer), T)
            End Using
        End Function

        Public Function CompressDataSet(ByVal ds As DataSet, ByVal format As CompressionFormat, Optional ByVal method As [Enum] = Nothing) As Byte()
            ' Sets RemotingFormat on the caller's own DataSet, so the change stays after the call.
            ' With any other format the DataSet keeps the remoting format it already had.
            If format = CompressionFormat.BinaryFormatter Then ds.RemotingFormat = SerializationFormat.Binary
            Return CompressObject(ds, format)
        End Function

        Public Function DecompressDataSet(ByVal data() As Byte, ByVal format As CompressionFormat, ByVal enforceConstraints As Boolean) As DataSet
            Dim ds As DataSet = DecompressObject(Of DataSet)(data, format)
            ' Applied after deserialising, so the caller decides whether the returned DataSet
            ' checks constraints. Setting True throws ConstraintException if the rows already
            ' break one.
            ds.EnforceConstraints = enforceConstraints
            Return ds
        End Function

        ''' <summary>Zips each file (key: its path; value: its name in the archive) into directory\zipFileName.</summary>
        Public Sub CompressFiles(ByVal files As IDictionary(Of String, String), ByVal directory As String, ByVal zipFileName As String, ByVal overwrite As Boolean, ByVal includeEmptyFiles As Boolean, ByVal keepPaths As Boolean, ByVal deleteOriginals As Boolean)
            Dim zipPath As String = Path.Combine(directory, zipFileName)
            ' When overwrite is False, CreateNew throws IOException for an existing zip before any
            ' entry is written. When it is True, an existing zip is truncated.
            Using zip As New FileStream(zipPath, If(overwrite, FileMode.Create, FileMode.CreateNew)), archive As New ZipArchive(zip, ZipArchiveMode.Create)
                For Each file As KeyValuePair(Of String, String) In files
                    ' The length is read from disk, so a missing source file throws
                    ' FileNotFoundException here, and the zip is left with only the files added
                    ' before it.
                    If includeEmptyFiles OrElse New FileInfo(file.Key).Length > 0 Then
                        ' With keepPaths True, the dictionary key, which is the source path as the
                        ' caller gave it, becomes the entry name instead of the value.
                        archive.CreateEntryFromFile(file.Key, If(keepPaths, file.Key, file.Value))
                    End If
                Next
            End Using
            ' Runs only after the archive and its FileStream are disposed, so deleting starts once
            ' the zip is complete. Every key is deleted, including empty files that were left out
            ' of the zip.
            If deleteOriginals Then
                For Each file As String In files.Keys
                    IO.File.Delete(file)
                Next
            End If
        End Sub

        ''' <summary>Zips the files of sourceDirectory (not the zip itself) into targetDirectory\zipFileName.</summary>
        Public Sub CompressFilesInDirectory(ByVal sourceDirectory As String, ByVal targetDirectory As String, ByVal zipFileName As String, ByVal includeSubDirectories As Boolean, ByVal deleteOriginals As Boolean)
            ' The full path lets the comparison below recognise the zip even when it lies inside
            ' sourceDirectory and the directories were given as relative paths.
            Dim zipPath As String = Path.GetFullPath(Path.Combine(targetDirectory, zipFileName))
            Dim files As New Dictionary(Of String, String)
            For Each file As String In IO.Directory.GetFiles(sourceDirectory, "*", If(includeSubDirectories, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                If Not String.Equals(Path.GetFullPath(file), zipPath, StringComparison.OrdinalIgnoreCase) Then
                    ' The entry name is the path relative to sourceDirectory. For example, "C:\in"
                    ' and "C:\in\sub\a.txt" give "\sub\a.txt", and TrimStart turns that into
                    ' "sub\a.txt".
                    files.Add(file, file.Substring(sourceDirectory.Length).TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
                End If
            Next
            ' Always replaces an existing zip, always keeps empty files, and always names entries
            ' by their relative paths.
            CompressFiles(files, targetDirectory, zipFileName, True, True, False, deleteOriginals)
        End Sub

    End Module

End Namespace
