Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds only a calendar day; each row of the source result set gives one day.
    ''' </summary>
    Public Class XSLTPendingExport

        Public Property CalendarDay As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CalendarDay = MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CalendarDay", Nothing)
        End Sub

    End Class

    Public Class XSLTPendingExportList
        Inherits List(Of XSLTPendingExport)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the reader to its end; days keep the order the reader returns them, and repeats
        ''' are kept.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New XSLTPendingExport(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
