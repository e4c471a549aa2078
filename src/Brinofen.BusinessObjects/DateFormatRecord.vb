Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DateFormatRecord

        Public Property CultureName As String
        Public Property ShortDateFormat As String
        Public Property LongDateFormat As String
        Public Property TimeFormat As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the culture name and three format strings from the current row through ReadField;
        ''' the formats are not checked against the culture.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CultureName = ReadField(reader, "CultureName")
            ShortDateFormat = ReadField(reader, "ShortDateFormat")
            LongDateFormat = ReadField(reader, "LongDateFormat")
            TimeFormat = ReadField(reader, "TimeFormat")
        End Sub

    End Class

End Namespace
