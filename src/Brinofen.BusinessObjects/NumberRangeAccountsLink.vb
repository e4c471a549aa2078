Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Links a number range, by NumberRangeID, to an accounts link with its own LowerLimit and
    ''' UpperLimit. Like those on NumberRange, the limits are Strings.
    ''' </summary>
    Public Class NumberRangeAccountsLink

        Public Property NumberRangeID As Long
        Public Property AccountsLinkID As Long
        Public Property LowerLimit As String
        Public Property UpperLimit As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row by column name; the caller must have called Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            NumberRangeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "NumberRangeID", Nothing)
            AccountsLinkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccountsLinkID", Nothing)
            LowerLimit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LowerLimit", Nothing)
            UpperLimit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UpperLimit", Nothing)
        End Sub

    End Class

End Namespace
