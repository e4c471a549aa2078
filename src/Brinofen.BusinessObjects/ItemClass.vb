Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one item class: its text and its numeric key, as read from one reader row.
    ''' </summary>
    Public Class ItemClass

        Public Property ItemClass As String
        Public Property ItemClassID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the row the reader is already on, so the caller must call Read first, as
        ''' ItemClassList does. Columns are looked up by name, so the column order in the query does
        ''' not matter.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ItemClass = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemClass", Nothing)
            ItemClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemClassID", Nothing)
        End Sub

    End Class

End Namespace
