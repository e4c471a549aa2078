''' <summary>
''' A TDS TYPE_INFO: reads a parameter's type and value as the client sends them, and writes a column
''' or output parameter in the type that SqlDataReader's typed getter for it reads.
''' </summary>
Friend Class TdsType

    ''' <summary>
    ''' Unlike SQL Server, which also takes types such as time and datetimeoffset, Read here knows
    ''' only the type codes declared on this line and throws NotSupportedException for any other,
    ''' and values are kept in MariaDB columns (SqlTypeName, ForColumn) rather than in SQL Server's
    ''' own types.
    ''' </summary>
    Public Const IntN As Byte = &H26, BitN As Byte = &H68, FloatN As Byte = &H6D, DecimalN As Byte = &H6A,
        NumericN As Byte = &H6C, MoneyN As Byte = &H6E, DateTimeN As Byte = &H6F, DateN As Byte = &H28,
        Guid As Byte = &H24, NVarChar As Byte = &HE7, NChar As Byte = &HEF, VarChar As Byte = &HA7,
        [Char] As Byte = &HAF, VarBinary As Byte = &HA5, Binary As Byte = &HAD, Xml As Byte = &HF1, Tvp As Byte = &HF3, DateTime2 As Byte = &H2A

    Private Shared ReadOnly BaseDate As New DateTime(1900, 1, 1)
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Public Code As Byte
    ''' <summary>Fixed value length, or the maximum byte length of a variable type (&amp;HFFFF: PLP, "max").</summary>
    Public Size As Integer
    Public Precision, Scale As Byte
    ''' <summary>A table-valued parameter's columns (their names are not sent).</summary>
    Public Columns As List(Of TdsType)

    Private ReadOnly Property IsVariable As Boolean
        Get
            Return Code = NVarChar OrElse Code = NChar OrElse Code = VarChar OrElse Code = [Char] OrElse Code = VarBinary OrElse Code = Binary OrElse Code = Xml
        End Get
    End Property

    Private ReadOnly Property IsPlp As Boolean
        Get
            Return IsVariable AndAlso Size = &HFFFF
        End Get
    End Property

    ''' <summary>The TDS type for a MariaDB result column of this .NET type (MySqlConnector's mapping).</summary>
    Public Shared Function ForColumn(ByVal type As Type, ByVal schema As DataRow) As TdsType
        Dim size As Integer = If(IsDBNull(schema("ColumnSize")), 0, CInt(schema("ColumnSize")))
        Select Case System.Type.GetTypeCode(type)
            Case TypeCode.Boolean : Return New TdsType With {.Code = BitN, .Size = 1}
            Case TypeCode.Byte : Return New TdsType With {.Code = IntN, .Size = 1}
            Case TypeCode.SByte, TypeCode.Int16 : Return New TdsType With {.Code = IntN, .Size = 2}
            Case TypeCode.UInt16, TypeCode.Int32 : Return New TdsType With {.Code = IntN, .Size = 4}
            Case TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : Return New TdsType With {.Code = IntN, .Size = 8}
            Case TypeCode.Single : Return New TdsType With {.Code = FloatN, .Size = 4}
            Case TypeCode.Double : Return New TdsType With {.Code = FloatN, .Size = 8}
            Case TypeCode.DateTime : Return New TdsType With {.Code = DateTimeN, .Size = 8}
            Case TypeCode.Decimal
                Dim scale As Integer = If(IsDBNull(schema("NumericScale")), 0, CInt(schema("NumericScale")))
                Dim precision As Integer = If(IsDBNull(schema("NumericPrecision")), 38, CInt(schema("NumericPrecision")))
                Return New TdsType With {.Code = DecimalN, .Size = 17, .Precision = CByte(Math.Min(38, Math.Max(precision, scale + 1))), .Scale = CByte(Math.Min(scale, 28))}
        End Select
        If type Is GetType(System.Guid) Then Return New TdsType With {.Code = Guid, .Size = 16}
        If type Is GetType(Byte()) Then Return New TdsType With {.Code = VarBinary, .Size = If(size > 0 AndAlso size <= 8000, 8000, &HFFFF)}
        Return New TdsType With {.Code = NVarChar, .Size = If(size > 0 AndAlso size <= 4000, 8000, &HFFFF)}
    End Function

    Public Shared Function Read(ByVal reader As BinaryReader) As TdsType
        Dim type As New TdsType With {.Code = reader.ReadByte()}
        Select Case type.Code
            Case IntN, BitN, FloatN, MoneyN, DateTimeN, Guid
                type.Size = reader.ReadByte()
            Case DecimalN, NumericN
                type.Size = reader.ReadByte()
                type.Precision = reader.ReadByte()
                type.Scale = reader.ReadByte()
            Case DateN
                type.Size = 3
            Case DateTime2
                type.Scale = reader.ReadByte()
            Case NVarChar, NChar, VarChar, [Char]
                type.Size = reader.ReadUInt16()
                ' The five collation bytes are skipped, so the client's collation is ignored and
                ' ReadValue decodes VarChar and Char as Latin-1, where SQL Server uses the code
                ' page of the collation that was sent.
                reader.ReadBytes(5)
            Case VarBinary, Binary
                type.Size = reader.ReadUInt16()
            Case Xml
                reader.ReadByte()
                type.Size = &HFFFF
            Case Tvp
                For i As Integer = 1 To 3
                    reader.ReadBytes(2 * reader.ReadByte())
                Next
                Dim count As Integer = reader.ReadUInt16()
                type.Columns = New List(Of TdsType)
                If count = &HFFFF Then count = 0
                For i As Integer = 1 To count
                    reader.ReadBytes(6)
                    type.Columns.Add(Read(reader))
                    reader.ReadBytes(2 * reader.ReadByte())
                Next
                Do
                    Select Case reader.ReadByte()
                        Case 0 : Exit Do
                        Case &H10 : reader.ReadBytes(3 * reader.ReadUInt16())
                        Case &H11 : reader.ReadBytes(2 * reader.ReadUInt16())
                    End Select
                Loop
            Case Else
                Throw New NotSupportedException("TDS type 0x" & type.Code.ToString("X2"))
        End Select
        Return type
    End Function

    Public Function ReadValue(ByVal reader As BinaryReader) As Object
        Dim data As Byte()
        If Code = Tvp Then
            Dim rows As New List(Of Object())
            While reader.ReadByte() = 1
                rows.Add(Columns.Select(Function(column) column.ReadValue(reader)).ToArray())
            End While
            Return rows
        End If
        If IsPlp Then
            Dim total As ULong = reader.ReadUInt64()
            If total = ULong.MaxValue Then Return DBNull.Value
            Dim buffer As New MemoryStream()
            Do
                Dim chunk As Integer = reader.ReadInt32()
                If chunk = 0 Then Exit Do
                buffer.Write(reader.ReadBytes(chunk), 0, chunk)
            Loop
            data = buffer.ToArray()
        ElseIf IsVariable Then
            Dim length As Integer = reader.ReadUInt16()
            If length = &HFFFF Then Return DBNull.Value
            data = reader.ReadBytes(length)
        Else
            Dim length As Integer = reader.ReadByte()
            If length = 0 Then Return DBNull.Value
            data = reader.ReadBytes(length)
        End If
        Select Case Code
            Case IntN
                Select Case data.Length
                    Case 1 : Return data(0)
                    Case 2 : Return BitConverter.ToInt16(data, 0)
                    Case 4 : Return BitConverter.ToInt32(data, 0)
                    Case Else : Return BitConverter.ToInt64(data, 0)
                End Select
            Case BitN : Return data(0) <> 0
            Case FloatN : Return If(data.Length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
            Case DecimalN, NumericN
                Dim magnitude(15) As Byte
                Array.Copy(data, 1, magnitude, 0, data.Length - 1)
                Return New Decimal(BitConverter.ToInt32(magnitude, 0), BitConverter.ToInt32(magnitude, 4), BitConverter.ToInt32(magnitude, 8), data(0) = 0, Scale)
            Case MoneyN
                If data.Length = 4 Then Return BitConverter.ToInt32(data, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(data, 0)) << 32) Or BitConverter.ToUInt32(data, 4)) / 10000D
            Case DateTimeN
                If data.Length = 4 Then Return BaseDate.AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                Return BaseDate.AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(data, 4) * 10 / 3.0))
            Case DateN : Return DateTime.MinValue.AddDays(data(0) Or (CInt(data(1)) << 8) Or (CInt(data(2)) << 16))
            Case DateTime2
                Dim units As Long = 0
                For i As Integer = data.Length - 4 To 0 Step -1
                    units = (units << 8) Or data(i)
                Next
                Dim days As Integer = data(data.Length - 3) Or (CInt(data(data.Length - 2)) << 8) Or (CInt(data(data.Length - 1)) << 16)
                Return DateTime.MinValue.AddDays(days).AddTicks(units * CLng(10 ^ (7 - Scale)))
            Case Guid : Return New System.Guid(data)
            Case VarChar, [Char] : Return Latin1.GetString(data)
            Case VarBinary, Binary : Return data
            Case Else : Return Encoding.Unicode.GetString(data).TrimStart(ChrW(&HFEFF))
        End Select
    End Function

    ''' <summary>The MariaDB column type that holds this type's values.</summary>
    Public Function SqlTypeName() As String
        Select Case Code
            Case IntN : Return "BIGINT"
            Case BitN : Return "BOOLEAN"
            Case FloatN : Return "DOUBLE"
            Case DecimalN, NumericN : Return "DECIMAL(" & Math.Min(CInt(Precision), 65) & "," & Math.Min(CInt(Scale), 30) & ")"
            Case MoneyN : Return "DECIMAL(19,4)"
            Case DateTimeN, DateN, DateTime2 : Return "DATETIME(3)"
            Case VarBinary, Binary : Return "LONGBLOB"
            Case Else : Return "LONGTEXT"
        End Select
    End Function

    Public Sub Write(ByVal writer As BinaryWriter)
        writer.Write(Code)
        Select Case Code
            Case IntN, BitN, FloatN, MoneyN, DateTimeN, Guid
                writer.Write(CByte(Size))
            Case DecimalN, NumericN
                writer.Write(CByte(17))
                writer.Write(Precision)
                writer.Write(Scale)
            Case NVarChar, NChar, VarChar, [Char]
                writer.Write(CUShort(Size))
                ' Every character column is described with the one fixed TdsWriter.Collation,
                ' where SQL Server sends the column's own collation.
                writer.Write(TdsWriter.Collation)
            Case VarBinary, Binary
                writer.Write(CUShort(Size))
            Case Xml
                writer.Write(CByte(0))
        End Select
    End Sub

    Public Sub WriteValue(ByVal writer As BinaryWriter, ByVal value As Object)
        If value Is Nothing OrElse IsDBNull(value) Then
            If IsPlp Then
                writer.Write(ULong.MaxValue)
            ElseIf IsVariable Then
                writer.Write(UShort.MaxValue)
            Else
                writer.Write(CByte(0))
            End If
            Return
        End If
        Select Case Code
            Case IntN
                writer.Write(CByte(Size))
                Select Case Size
                    Case 1 : writer.Write(CByte(value))
                    Case 2 : writer.Write(CShort(value))
                    Case 4 : writer.Write(CInt(value))
                    Case Else : writer.Write(CLng(value))
                End Select
            Case BitN
                writer.Write(CByte(1))
                writer.Write(CByte(If(CBool(value), 1, 0)))
            Case FloatN
                writer.Write(CByte(Size))
                If Size = 4 Then writer.Write(CSng(value)) Else writer.Write(CDbl(value))
            Case DecimalN, NumericN
                Dim number As Decimal = Decimal.Round(CDec(value), Scale)
                Dim bits As Integer() = Decimal.GetBits(Decimal.Truncate(Math.Abs(number) * CDec(10 ^ Scale)))
                writer.Write(CByte(17))
                writer.Write(CByte(If(number < 0, 0, 1)))
                writer.Write(bits(0)) : writer.Write(bits(1)) : writer.Write(bits(2)) : writer.Write(0)
            Case MoneyN
                Dim units As Long = CLng(CDec(value) * 10000D)
                ' Money is always written as 8 bytes, even when Size is 4, where SQL Server sends
                ' a smallmoney value as 4 bytes.
                writer.Write(CByte(8))
                writer.Write(CInt(units >> 32))
                writer.Write(CUInt(units And &HFFFFFFFFL))
            Case DateTimeN
                Dim time As DateTime = CDate(value)
                If Size = 4 Then
                    writer.Write(CByte(4))
                    writer.Write(CUShort((time.Date - BaseDate).Days))
                    writer.Write(CUShort(time.TimeOfDay.TotalMinutes))
                Else
                    writer.Write(CByte(8))
                    writer.Write((time.Date - BaseDate).Days)
                    writer.Write(CUInt(Math.Round(time.TimeOfDay.Ticks * 3 / 100000.0)))
                End If
            Case DateN
                Dim days As Integer = (CDate(value).Date - DateTime.MinValue).Days
                writer.Write(New Byte() {3, CByte(days And &HFF), CByte((days >> 8) And &HFF), CByte(days >> 16)})
            Case Guid
                writer.Write(CByte(16))
                writer.Write(If(TypeOf value Is System.Guid, DirectCast(value, System.Guid), New System.Guid(CStr(value))).ToByteArray())
            Case Else
                Dim data As Byte()
                If TypeOf value Is Byte() AndAlso (Code = VarBinary OrElse Code = Binary) Then
                    data = DirectCast(value, Byte())
                Else
                    Dim text As String = If(TypeOf value Is Byte(), Encoding.UTF8.GetString(DirectCast(value, Byte())), Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                    data = If(Code = VarChar OrElse Code = [Char], Latin1.GetBytes(text), Encoding.Unicode.GetBytes(text))
                End If
                If IsPlp Then
                    writer.Write(CULng(data.Length))
                    If data.Length > 0 Then writer.Write(data.Length) : writer.Write(data)
                    writer.Write(0)
                Else
                    writer.Write(CUShort(data.Length))
                    writer.Write(data)
                End If
        End Select
    End Sub

End Class
