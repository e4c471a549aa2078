Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one ActionDate read from a reader row.
    ''' </summary>
    Public Class MobileCheckedListActionItem

        Public Property ActionDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only; the caller must have called Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ActionDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ActionDate", Nothing)
        End Sub

    End Class

End Namespace
