''' <summary>Builds a TDS reply (tokens) and sends it cut into packets.</summary>
Friend Class TdsWriter
    Inherits BinaryWriter

    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New()
        MyBase.New(New MemoryStream())
    End Sub

    Public Sub BVarChar(ByVal text As String)
        Write(CByte(text.Length))
        Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>DONE, DONEPROC or DONEINPROC; the client adds a count to the rows changed unless command is &amp;HC1 (SELECT).</summary>
    Public Sub Done(ByVal token As Byte, ByVal status As Integer, ByVal count As Long, Optional ByVal command As Integer = 0)
        Write(token)
        Write(CUShort(status))
        Write(CUShort(command))
        Write(count)
    End Sub

    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Write(CByte(&HE3))
        Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length)))
        Write(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    ''' <summary>ENVCHANGE 8 (begin, new id), 9 (commit, old id) or 10 (rollback, old id).</summary>
    Public Sub TransactionChange(ByVal type As Byte, ByVal id As Long)
        Write(New Byte() {&HE3, &HB, 0, type})
        If type = 8 Then Write(CByte(8)) : Write(id) : Write(CByte(0)) Else Write(CByte(0)) : Write(CByte(8)) : Write(id)
    End Sub

    Public Sub ErrorToken(ByVal number As Integer, ByVal severity As Byte, ByVal message As String)
        Write(CByte(&HAA))
        Write(CUShort(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * "MariaDB".Length + 1 + 4))
        Write(number)
        Write(CByte(1))
        Write(severity)
        Write(CUShort(message.Length))
        Write(Encoding.Unicode.GetBytes(message))
        BVarChar("MariaDB")
        BVarChar("")
        Write(0)
    End Sub

    Public Sub LoginAck()
        Const program As String = "Microsoft SQL Server"
        Write(CByte(&HAD))
        Write(CUShort(1 + 4 + 1 + 2 * program.Length + 4))
        Write(New Byte() {1, &H74, 0, 0, 4})
        BVarChar(program)
        Write(New Byte() {&HE, 0, &HC, &H1C})
    End Sub

    ''' <summary>Sends what was written as reply packets (type 4) of at most 4,096 bytes, and starts afresh.</summary>
    Public Sub Send(ByVal stream As Stream)
        Dim data As Byte() = DirectCast(OutStream, MemoryStream).ToArray()
        Dim offset As Integer = 0, packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(4096 - 8, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, CByte(packetId And &HFF), 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
        stream.Flush()
        OutStream.SetLength(0)
    End Sub

End Class
