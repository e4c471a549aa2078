Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.BaseSystem

    Public Class EmployeePromotionHistory

        Public Property Action As String
        Public Property ToJobID As Long
        Public Property Notes As String
        Public Property AuthorisedBy As String
        Public Property SystemEmployeeID As Long
        Public Property EffectiveDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads six columns by name from the reader's current row; EmployeePromotionHistoryList
        ''' calls this after each successful Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            Action = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Action", Nothing)
            ' Nothing passed for a Long type argument converts to 0, and for DateTime below it
            ' converts to DateTime.MinValue; for the String columns it stays a null reference.
            ToJobID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ToJobID", Nothing)
            Notes = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Notes", Nothing)
            AuthorisedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuthorisedBy", Nothing)
            SystemEmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemEmployeeID", Nothing)
            ' EffectiveDate is a non-nullable DateTime, so it cannot hold Nothing itself.
            EffectiveDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EffectiveDate", Nothing)
        End Sub

    End Class

End Namespace
