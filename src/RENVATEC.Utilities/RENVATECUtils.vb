Imports System.IO

Namespace Global.RENVATEC.Utilities

    Public Class RENVATECUtils

        ''' <summary>Moves processed files (or report folders) into archive and "Processed" folders.</summary>
        Public Class ManageFiles

            ''' <summary>The dated folder under the archive folder.</summary>
            Public Enum ArchiveFolderStyle
                Year
                YearMonthDay
                YearMonthDayFolder
                ArchiveSubFoldersByCurrentDate
                FullStructuredFolder
                DailyFolder
                TodayTime
                MMonthYyyy
            End Enum

            ''' <summary>
            ''' ArchiveName changes the name only for AppendDateTime, FileNameAppendCurrentDate,
            ''' DateStampFileName and TimeStampNoExtension; FileName and Name keep it as it is.
            ''' </summary>
            Public Enum ArchiveFileNameStyle
                FileName
                Name
                AppendDateTime
                DateStampFileName
                FileNameAppendCurrentDate
                TimeStampNoExtension
            End Enum

            ''' <summary>
            ''' Moves the file into its folder's archiveFolder\(dated folder) under the name the style gives,
            ''' and returns its new path; an empty string when there is no such file.
            ''' </summary>
            Public Shared Function ArchiveFile(ByVal file As String, ByVal folderStyle As ArchiveFolderStyle, Optional ByVal nameStyle As ArchiveFileNameStyle = ArchiveFileNameStyle.FileName, Optional ByVal archiveFolder As String = "Archive") As String
                ' Accepts a folder as well as a file, because MoveTo handles both. The archive
                ' folder sits beside the source; for example, C:\in\a.csv with DailyFolder goes to
                ' C:\in\Archive\yyyyMMdd\a.csv.
                If Not IO.File.Exists(file) AndAlso Not Directory.Exists(file) Then Return String.Empty
                ' GetFullPath comes first so that a bare file name resolves against the current
                ' directory, giving GetDirectoryName a folder to return.
                Dim folder As String = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(file)), archiveFolder, DatedFolder(folderStyle))
                Return MoveTo(file, Path.Combine(folder, ArchiveName(Path.GetFileName(file), nameStyle)))
            End Function

            ''' <summary>Moves the file (or folder) into baseDirectory\(dated folder)\archiveName and returns its new path.</summary>
            Public Shared Function ArchiveFile(ByVal file As String, ByVal archiveName As String, ByVal folderStyle As ArchiveFolderStyle, ByVal baseDirectory As String) As String
                ' Unlike the other overload, this one does not check that the source exists, so a
                ' missing source makes the move throw.
                Return MoveTo(file, Path.Combine(baseDirectory, DatedFolder(folderStyle), archiveName))
            End Function

            ''' <summary>Moves the file into the "Processed" folder beside it (to be picked up again) and returns its new path.</summary>
            Public Shared Function MoveFileToProcessedDirectory(ByVal file As String) As String
                ' Any file of the same name already in Processed is replaced.
                Return MoveTo(file, Path.Combine(Path.GetDirectoryName(Path.GetFullPath(file)), "Processed", Path.GetFileName(file)))
            End Function

            ''' <summary>"report-fileSuffix-_0.xml" with download name "Sales.xml" becomes "Sales_0.xml".</summary>
            Public Shared Function ConvertFileNameWithSuffix(ByVal file As String, ByVal downloadFileName As String, ByVal suffixMarker As String) As String
                Dim name As String = Path.GetFileName(file)
                ' The match is ordinal and case-sensitive. In the example the marker
                ' "-fileSuffix-" starts at index 6 and is 12 long, so Substring(18) keeps
                ' "_0.xml", which follows "Sales".
                Dim index As Integer = name.IndexOf(suffixMarker, StringComparison.Ordinal)
                ' Without the marker, the download name is used whole, extension included.
                If index < 0 Then Return downloadFileName
                Return Path.GetFileNameWithoutExtension(downloadFileName) & name.Substring(index + suffixMarker.Length)
            End Function

            Private Shared Function DatedFolder(ByVal style As ArchiveFolderStyle) As String
                ' Now is read once so that every part of the folder name comes from the same
                ' instant; ArchiveName does the same.
                Dim now As DateTime = DateTime.Now
                Select Case style
                    Case ArchiveFolderStyle.Year
                        Return now.ToString("yyyy")
                    Case ArchiveFolderStyle.DailyFolder
                        Return now.ToString("yyyyMMdd")
                    Case ArchiveFolderStyle.TodayTime
                        Return now.ToString("yyyyMMdd_HHmmss")
                    Case ArchiveFolderStyle.MMonthYyyy
                        ' MMMM is the month name in the current culture, so in an English culture
                        ' month 3 gives "03 March" followed by the year.
                        Return now.ToString("MM MMMM yyyy")
                    Case Else
                        ' YearMonthDay, YearMonthDayFolder, ArchiveSubFoldersByCurrentDate and
                        ' FullStructuredFolder all end up here, as three nested folders: year,
                        ' then month, then day.
                        Return Path.Combine(now.ToString("yyyy"), now.ToString("MM"), now.ToString("dd"))
                End Select
            End Function

            Private Shared Function ArchiveName(ByVal name As String, ByVal style As ArchiveFileNameStyle) As String
                Dim now As DateTime = DateTime.Now
                Dim baseName As String = Path.GetFileNameWithoutExtension(name)
                Select Case style
                    Case ArchiveFileNameStyle.AppendDateTime
                        ' The stamp has one-second resolution. Two archives of the same name made
                        ' within one second get the same target, and MoveTo then replaces the
                        ' earlier one.
                        Return String.Format("{0}_{1:yyyyMMddHHmmss}{2}", baseName, now, Path.GetExtension(name))
                    Case ArchiveFileNameStyle.FileNameAppendCurrentDate
                        Return String.Format("{0}_{1:yyyyMMdd}{2}", baseName, now, Path.GetExtension(name))
                    Case ArchiveFileNameStyle.DateStampFileName
                        ' This style puts the stamp in front and leaves the extension where it
                        ' was, so a.csv becomes yyyyMMdd_a.csv.
                        Return String.Format("{0:yyyyMMdd}_{1}", now, name)
                    Case ArchiveFileNameStyle.TimeStampNoExtension
                        ' This style drops the extension, so a.csv becomes a_yyyyMMddHHmmss.
                        Return String.Format("{0}_{1:yyyyMMddHHmmss}", baseName, now)
                    Case Else
                        Return name
                End Select
            End Function

            ''' <summary>Moves a file or folder, replacing what is at the target.</summary>
            Private Shared Function MoveTo(ByVal source As String, ByVal target As String) As String
                ' Creates the whole chain of target folders first, because neither Move creates
                ' missing parent folders.
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                If Directory.Exists(source) Then
                    ' An existing target folder is deleted with all its contents before the move,
                    ' because Directory.Move fails when the target already exists.
                    If Directory.Exists(target) Then Directory.Delete(target, True)
                    Directory.Move(source, target)
                Else
                    ' An existing target file is deleted first, because File.Move fails when the
                    ' target already exists.
                    If IO.File.Exists(target) Then IO.File.Delete(target)
                    IO.File.Move(source, target)
                End If
                Return target
            End Function

        End Class

    End Class

End Namespace
