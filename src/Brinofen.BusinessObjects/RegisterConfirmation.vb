Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a display name and a Confirmed flag with the ids and FloatNumber that key it;
    ''' RegisterConfirmationList builds one of these for each row of a reader.
    ''' </summary>
    Public Class RegisterConfirmation

        Public Property DisplayName As String
        Public Property Confirmed As Boolean
        Public Property BankingFloatCountId As Long
        Public Property RegisterConfirmationId As Long
        Public Property FloatNumber As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row and never calls Read, so the caller must have
        ''' advanced the reader onto a row first; each column is looked up by its own name.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            DisplayName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DisplayName", Nothing)
            Confirmed = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Confirmed", Nothing)
            BankingFloatCountId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "BankingFloatCountId", Nothing)
            RegisterConfirmationId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterConfirmationId", Nothing)
            FloatNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FloatNumber", Nothing)
        End Sub

    End Class

End Namespace
