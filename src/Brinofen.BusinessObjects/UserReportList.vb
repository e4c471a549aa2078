Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A report entry holding its ID, display name, file name and group.
    ''' </summary>
    Public Class UserReport

        Public Property ReportID As Long
        Public Property ReportName As String
        Public Property ReportFileName As String
        Public Property ReportGroupID As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills the four properties from the current row by column name through ReadField. The
        ''' caller must have called Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ReportID = ReadField(reader, "ReportID")
            ReportName = ReadField(reader, "ReportName")
            ReportFileName = ReadField(reader, "ReportFileName")
            ReportGroupID = ReadField(reader, "ReportGroupID")
        End Sub

    End Class

    Public Class UserReportList
        Inherits List(Of UserReport)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one UserReport per remaining row, in reader order. An empty result gives an empty
        ''' list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New UserReport(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
