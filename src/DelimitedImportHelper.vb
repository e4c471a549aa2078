Imports System.IO

Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects

Imports Brinofen.Common

Imports System.Messaging
Imports RENVATEC.Contracts
Imports System.Xml.Linq
Imports System.Text
Imports System.Text.RegularExpressions


Friend Class DelimitedImportHelper
    ' This method accepts the fields of the header row and fills the mapping of each
    ' column name to its position in the row.
    Friend Shared Sub ParseHeader(ByVal header As String(), ByVal mapping As Dictionary(Of String, Integer), ByVal processLog As List(Of String), ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController, ByVal masterAudit As AuditItem, ByVal auditLog As AuditDataImportList, Optional ByVal externalValidator As IValidator = Nothing)
        Try
            ' Initialize our fields with the field names of the first row.
            Dim pos As Integer = 0

            ' Both collections are cleared first so they hold only this header. Mapping values
            ' are zero-based field positions.
            mapping.Clear()
            If (externalValidator IsNot Nothing) Then
                externalValidator.ValidationDirective.Clear()
            End If

            For Each columnHeadingValue As String In header
                ' check if the column heading name is the form: Name {Directive}. If yes extract the Directive and the name and
                ' populate in the externalValidator class.
                If (externalValidator IsNot Nothing) Then
                    Dim tr As Match = Regex.Match(Trim(columnHeadingValue), "\{.*\}")
                    ' One directive is added per heading, empty or not, so directive N stays
                    ' aligned with column N.
                    externalValidator.ValidationDirective.Add(New ValidationDirective(Regex.Replace(Trim(columnHeadingValue), "\{.*\}", ""), tr.Value, Nothing))
                End If

                ' Replace any space, tab, / characters with underscore so that the resulting key is entirely in the form of \w.
                ' This ensure that we can extract the field from the result directly by name,
                ' without knowing the position in the resulting string array.

                ' Headers need to conform to 'word characters' only. Headers can have non word characters, but the underlying ServiceModel contract
                ' does not. 'ValueTypes' as well, but the ServiceModel does not. Only property names and keys are affected by these replacements, that
                ' is why it's important to store ValueTypes as words only.
                columnHeadingValue = Regex.Replace(Trim(columnHeadingValue), "\{.*\}", "")
                ' Example: "Unit Cost {decimal}" becomes "Unit Cost " after brace removal and
                ' then "Unit_Cost_". The space before the brace survives because Trim ran
                ' earlier.
                columnHeadingValue = Regex.Replace(columnHeadingValue, "\s", "_")
                columnHeadingValue = Regex.Replace(columnHeadingValue, "\t", "_")
                columnHeadingValue = Regex.Replace(columnHeadingValue, "/", "_")

                ' Callers build mapping with OrdinalIgnoreCase, so headings that differ only
                ' by case count as duplicates. A second "Qty" becomes "Qty_1", a third
                ' becomes "Qty_2", and so on.
                Dim baseHeading As String = columnHeadingValue
                Dim suffix As Integer = 1
                While mapping.ContainsKey(columnHeadingValue)
                    columnHeadingValue = baseHeading + "_" + suffix.ToString()
                    suffix += 1
                End While
                mapping.Add(columnHeadingValue, pos)

                pos += 1
            Next

            ImportService.LogEvent(String.Format("Header record succesfully parsed"), _
                                                 String.Format("Data Import on {0}", DateTime.UtcNow.ToString()), _
                                                 ImportService.ImportEvent.Information, processLog, logLevel, taskController, _
                                                 New AuditDataImport(0, masterAudit.AuditID, 0, AuditDataImport.AuditDataImportType.Detail, AuditDataImport.AuditDataImportLevel.Success, AuditDataImport.AuditDataImportCode.Information, String.Format("Header record succesfully parsed")), auditLog, ImportService.ImportLoggingLevel.debug, "")

        Catch ex As Exception
            ImportService.LogEvent(String.Format("Error parsing header record with message : {0}", ex.Message), _
                                                 String.Format("Data Import on {0}", DateTime.UtcNow.ToString()), _
                                                 ImportService.ImportEvent.Error, processLog, logLevel, taskController, _
                                                 New AuditDataImport(0, masterAudit.AuditID, 0, AuditDataImport.AuditDataImportType.Detail, AuditDataImport.AuditDataImportLevel.Error, AuditDataImport.AuditDataImportCode.DataImport, String.Format("Error parsing header record with message : {0}", ex.Message)), auditLog, ImportService.ImportLoggingLevel.Info, "")

            ' The failure is recorded in the audit trail and still propagates, and mapping may
            ' be left partly filled.
            Throw
        End Try
    End Sub

    Friend Shared Function ReadNextRow(ByVal streamReader As StreamReader, ByVal mapping As Dictionary(Of String, Integer), _
                                       ByVal delimiter As String, ByVal recordCounter As Integer, ByVal processLog As List(Of String), ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController, ByVal masterAudit As AuditItem, ByVal auditLog As AuditDataImportList, ByRef fileRecord As String) As Dictionary(Of String, Object)
        ' Nothing here means end of stream. Nothing is also returned for blank, malformed or
        ' failed rows, so the loops below test EndOfStream to tell these cases apart.
        If streamReader.EndOfStream Then
            ' End of file.
            Return Nothing
        End If

        Dim result As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Try
            fileRecord = streamReader.ReadLine()

            Dim noException As Boolean = False
            ' An empty line is not parsed. noException stays False and Nothing is returned, as
            ' for a rejected row, even though the stream has not ended.
            If Not String.IsNullOrEmpty(fileRecord) Then

                Try

                    ' Passing the reader lets a quoted field span lines. More lines may then
                    ' be consumed, while fileRecord keeps only the first physical line of the
                    ' record.
                    Dim fieldsTrimmed As String() = ParseRow(fileRecord, delimiter, """"c, streamReader)
                    ' A row produces a result only when its field count, after continued
                    ' quoted lines are joined, equals the number of header columns. Otherwise
                    ' a warning is logged and Nothing is returned.
                    noException = fieldsTrimmed.Length = mapping.Count

                    If noException Then
                        For Each key In mapping.Keys
                            Dim idx As Integer
                            mapping.TryGetValue(key, idx)

                            Dim trimField As String = Trim(fieldsTrimmed(idx))
                            ' Blank or whitespace-only fields are stored as Nothing rather
                            ' than as an empty string.
                            result.Add(key, If(String.IsNullOrEmpty(trimField), Nothing, trimField))
                        Next
                        ImportService.LogEvent(String.Format("Record #{0} parsed : {1}", recordCounter, fileRecord), _
                                                 String.Format("Data Import on {0}", DateTime.UtcNow.ToString()), _
                                                 ImportService.ImportEvent.Information, processLog, logLevel, taskController, _
                                                 New AuditDataImport(0, masterAudit.AuditID, recordCounter, AuditDataImport.AuditDataImportType.Detail, AuditDataImport.AuditDataImportLevel.Success, AuditDataImport.AuditDataImportCode.Information, String.Format("Record #{0} parsed : {1}", recordCounter, fileRecord)), auditLog, ImportService.ImportLoggingLevel.Debug2, "")
                    Else
                        ImportService.LogEvent(String.Format("Record #{0}: This record does not have the expected number of fields. Fields:{1} Expected Fields:{2}", recordCounter, fieldsTrimmed.Length, mapping.Count), _
                                           String.Format("Data Import on {0}", DateTime.UtcNow.ToString()), _
                                           ImportService.ImportEvent.Information, processLog, logLevel, taskController, _
                                           New AuditDataImport(0, masterAudit.AuditID, recordCounter, AuditDataImport.AuditDataImportType.Detail, AuditDataImport.AuditDataImportLevel.Warning, AuditDataImport.AuditDataImportCode.Information, String.Format("Record #{0}: This record does not have the expected number of fields. Fields:{1} Expected Fields:{2}", recordCounter, fieldsTrimmed.Length, mapping.Count)), auditLog, ImportService.ImportLoggingLevel.Info, "")
                    End If
                Catch ex As Exception
                    ' Parse errors, such as an open quote at end of file, are logged here
                    ' instead of ending the import. This row then comes back as Nothing.
                    ImportService.LogEvent(String.Format("Error building IMxImportable for fileRecord #{0} with message : {1}", recordCounter, ex.Message), _
                                       String.Format("Data Import on {0}", DateTime.UtcNow.ToString()), _
                                       ImportService.ImportEvent.Error, processLog, logLevel, taskController, _
                                       New AuditDataImport(0, masterAudit.AuditID, recordCounter, AuditDataImport.AuditDataImportType.Detail, AuditDataImport.AuditDataImportLevel.Error, AuditDataImport.AuditDataImportCode.Information, String.Format("Error building IMxImportable for fileRecord #{0} with message : {1}", recordCounter, ex.Message)), auditLog, ImportService.ImportLoggingLevel.Info, "")

                End Try
            End If
            If noException = False Then
                result = Nothing
            End If
        Catch ex As Exception
            ImportService.LogEvent(String.Format("Error reading next record with message : {0}. Returning an empty Object instead.", ex.Message), _
                                   String.Format("Data Import on {0}", DateTime.UtcNow.ToString()), _
                                   ImportService.ImportEvent.Error, processLog, logLevel, taskController, _
                                   New AuditDataImport(0, masterAudit.AuditID, recordCounter, AuditDataImport.AuditDataImportType.Detail, AuditDataImport.AuditDataImportLevel.Error, AuditDataImport.AuditDataImportCode.Information, String.Format("Error reading next record with message : {0}. Returning an empty Object instead.", ex.Message)), auditLog, ImportService.ImportLoggingLevel.Info, "")
            result = Nothing
        End Try
        Return result
    End Function

    ' modified based on comments from: https://msdn.microsoft.com/en-us/library/63eas362%28v=vs.90%29.aspx
    Friend Shared Function ParseRow(ByVal row As String, ByVal delimiter As String, Optional fieldQuote As Char = Chr(34), Optional ByVal streamReader As StreamReader = Nothing) As String()
        ' This method accepts a string containing multiple delimited values and returns an array
        ' of the parsed fields. The method scans each character of the row from the beginning
        ' to end using a state machine to process the characters.
        Dim result As New List(Of String)()
        Dim field As New StringBuilder()
        Dim currentChar As Char

        Dim quoted As Boolean = False
        Dim fieldTerminated As Boolean = True
        Dim isMultiCharDelimiter As Boolean = delimiter.Length > 1
        Dim inDelimiter As Boolean = False
        Dim delimiterPosition As Integer = 0

        Dim pos As Integer = 0

        While pos < row.Length
            currentChar = row.Chars(pos)

            ' start quote
            If fieldTerminated AndAlso currentChar = fieldQuote Then
                quoted = True
                fieldTerminated = False
                ' check if end of row and read a new line from source. If it is the end of source, throw error.
                If (pos = (row.Length - 1) AndAlso streamReader IsNot Nothing) Then
                    If (streamReader.EndOfStream) Then
                        Throw New InvalidOperationException("End of file reached with open quoted value.")
                    End If
                    row = (row + (vbCr + (vbLf + streamReader.ReadLine)))
                End If
                pos += 1

            ElseIf quoted AndAlso currentChar = fieldQuote AndAlso pos + 1 < row.Length AndAlso row.Chars(pos + 1) = fieldQuote Then
                ' doubled quote inside a quoted field stands for one quote character
                field.Append(currentChar)
                fieldTerminated = False
                pos += 2
                ' check if end of row and read a new line from source. If it is the end of source, throw error.
                If (pos = row.Length AndAlso streamReader IsNot Nothing) Then
                    If (streamReader.EndOfStream) Then
                        Throw New InvalidOperationException("End of file reached with open quoted value.")
                    End If
                    row = (row + (vbCr + (vbLf + streamReader.ReadLine)))
                End If

            ElseIf quoted AndAlso currentChar = fieldQuote Then
                ' end quote
                quoted = False
                fieldTerminated = True
                pos += 1

                ' quoted character
            ElseIf quoted Then
                field.Append(currentChar)
                fieldTerminated = False
                ' check if end of row and read a new line from source. If it is the end of source, throw error.
                If (pos = (row.Length - 1) AndAlso streamReader IsNot Nothing) Then
                    If (streamReader.EndOfStream) Then
                        Throw New InvalidOperationException("End of file reached with open quoted value.")
                    End If
                    row = (row + (vbCr + (vbLf + streamReader.ReadLine)))
                End If
                pos += 1

                ' hit potential end of a delimiter, so keep checking where here until delimiter fully matched
            ElseIf inDelimiter Then
                delimiterPosition += 1
                If (delimiterPosition = delimiter.Length) Then
                    ' finished matching delimiter, so reset, this permits for overlapping delimiters, though only for multi-char delimiters
                    delimiterPosition = 0
                    inDelimiter = False
                End If
                pos += 1


                ' delimiter not enclosed in quotes
            ElseIf pos + delimiter.Length <= row.Length AndAlso row.Substring(pos, delimiter.Length) = delimiter Then

                result.Add(field.ToString())
                field.Length = 0
                field.Capacity = 0 ' Make sure we don't hold on to some weird capacity generated by some extremely long text field.
                ' Marking the field terminated lets a quote right after the delimiter open a
                ' quoted field.
                fieldTerminated = True

                ' we know this is potentially hitting the start of the next delimiter (if multi character 
                ' detection started and we should continue looking until full delimiter matched
                If isMultiCharDelimiter Then
                    delimiterPosition = 1
                    inDelimiter = True
                End If

                pos += 1

            Else
                ' regular character.
                fieldTerminated = False
                field.Append(currentChar)
                pos += 1
            End If
        End While

        ' add the final terminating field which may not be quoted
        result.Add(field.ToString())

        ' The last field is always added, even when empty, so n unquoted delimiters give n+1
        ' fields. "a,,b," returns a, empty, b, empty, and an empty row returns one empty
        ' field.
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Returns True when any value of firstRow equals a key already in mapping. Keys carry the
    ''' underscore replacements from ParseHeader, so a raw value containing spaces or slashes
    ''' never matches.
    ''' </summary>
    Friend Shared Function ValidateNoHeaderExists(ByVal firstRow As String(), ByVal mapping As Dictionary(Of String, Integer)) As Boolean
        Dim noheader As Boolean = False

        'double check and make sure the values in firstRow don't match any of the already established mapping fields.
        For Each value In firstRow
            For Each keypair As KeyValuePair(Of String, Integer) In mapping
                If value = keypair.Key Then
                    noheader = True
                End If
            Next
        Next
        Return noheader
    End Function

    Friend Shared Function TransformToXMLStream(ByVal streamReader As StreamReader, ByVal header As String(), _
                                          ByVal delimiter As String, ByVal processLog As List(Of String), ByVal logLevel As ImportService.ImportLoggingLevel, _
                                          ByVal taskController As ITaskController, ByVal masterAudit As AuditItem, ByVal auditLog As AuditDataImportList) As String
        Dim mapping As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Dim currentObject As Dictionary(Of String, Object)
        Dim result As XElement = New XElement("root")
        Dim xDocument As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", "yes"), result)
        ' No validator is passed, so this overload writes no ValidationDirective attributes.
        ParseHeader(header, mapping, processLog, logLevel, taskController, masterAudit, auditLog)

        Dim pos As Integer = 0
        Dim fileRecord As String = String.Empty
        While Not streamReader.EndOfStream
            ' pos is the zero-based count of reads and is passed on as the record number in
            ' log entries.
            currentObject = ReadNextRow(streamReader, mapping, delimiter, pos, processLog, logLevel, taskController, masterAudit, auditLog, fileRecord)
            Dim resultFragment As XElement = New XElement("row")
            For Each key In mapping.Keys
                ' Column keys become XML element names. A key that is still not a valid XML
                ' name, such as one starting with a digit, makes XElement throw.
                resultFragment.Add(New XElement(key, MxDataUtility.TryGetValueFromDictionary(currentObject, key, String.Empty)))
            Next
            ' A blank or rejected line reads as Nothing and adds no row.
            If currentObject IsNot Nothing Then result.Add(resultFragment)
            pos = pos + 1
        End While
        Return xDocument.ToString
    End Function

    Friend Shared Function TransformToXMLStream(ByVal path As String, ByVal headerLine As String, _
                                          ByVal delimiter As String, ByVal processLog As List(Of String), ByVal logLevel As ImportService.ImportLoggingLevel, _
                                          ByVal taskController As ITaskController, ByVal masterAudit As AuditItem, ByVal auditLog As AuditDataImportList) As String
        Dim streamReader As New StreamReader(path)
        Dim mapping As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Dim currentObject As Dictionary(Of String, Object)
        Dim result As XElement = New XElement("root")
        Dim xDocument As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", "yes"), result)

        Dim pos As Integer = 0
        ' With no header line given, the file's first line is read as the header. When one is
        ' given, the first line is read as data.
        If String.IsNullOrEmpty(headerLine) Then
            headerLine = streamReader.ReadLine()
        End If
        Try
            If Not String.IsNullOrEmpty(headerLine) Then

                ' The header is parsed without the reader, so a quoted heading cannot continue
                ' onto a following line.
                Dim header As String() = ParseRow(headerLine, delimiter, """"c, Nothing)
                'ParseHeader parses the header line and define the columns into the mapper.

                Dim externalValidator = New ItemImportValidator()
                ParseHeader(header, mapping, processLog, logLevel, taskController, masterAudit, auditLog, externalValidator)

                Dim fileRecord As String = String.Empty
                While Not streamReader.EndOfStream
                    currentObject = ReadNextRow(streamReader, mapping, delimiter, pos, processLog, logLevel, taskController, masterAudit, auditLog, fileRecord)
                    Dim resultFragment As XElement = New XElement("row")
                    Dim tempPos As Integer = 0
                    For Each key In mapping.Keys
                        ' Directives were added one per heading, empty or not, in heading
                        ' order. tempPos therefore pairs each key with its own heading's
                        ' directive only while mapping.Keys enumerates in that same order. The
                        ' braces are stripped, so a directive "{int}" is written as the
                        ' attribute value "int".
                        Dim validatorString As String = externalValidator.ValidationDirective(tempPos).Directive.Replace("{", "").Replace("}", "")
                        Dim element As XElement = New XElement(key, MxDataUtility.TryGetValueFromDictionary(currentObject, key, String.Empty))
                        If Not String.IsNullOrEmpty(validatorString) Then
                            element.SetAttributeValue("ValidationDirective", validatorString)
                        End If
                        resultFragment.Add(element)
                        tempPos = tempPos + 1
                    Next
                    ' A blank or rejected line reads as Nothing and adds no row.
                    If currentObject IsNot Nothing Then result.Add(resultFragment)
                    pos = pos + 1
                End While
            End If
        Finally
            ' The reader is closed even when parsing or logging throws inside the Try.
            streamReader.Close()
            streamReader.Dispose()
        End Try
        Return xDocument.ToString
    End Function
End Class
