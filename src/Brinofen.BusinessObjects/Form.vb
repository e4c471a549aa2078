Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Built empty, or from the reader's current row; FormList advances the reader and builds one
    ''' Form per row.
    ''' </summary>
    Public Class Form

        Public Property FormID As Long
        Public Property Name As String
        Public Property Version As Integer
        Public Property Contents As String
        Public Property ZoomFactor As Decimal
        ''' <summary>
        ''' DateKey is kept as the text the column holds and is not parsed into a date.
        ''' </summary>
        Public Property DateKey As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            FormID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FormID", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            ' Version and ZoomFactor fall back to Nothing, which arrives as 0 for Integer and for
            ' Decimal.
            Version = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Version", Nothing)
            Contents = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Contents", Nothing)
            ZoomFactor = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ZoomFactor", Nothing)
            DateKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DateKey", Nothing)
        End Sub

    End Class

End Namespace
