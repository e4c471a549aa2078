Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DatePair

        Public Property iPeriodBegin_dt As DateTime
        Public Property iPeriodEnd_dt As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the begin and end dates by the same column names; their order is not checked, so
        ''' end may come before begin.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            iPeriodBegin_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iPeriodBegin_dt", Nothing)
            iPeriodEnd_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iPeriodEnd_dt", Nothing)
        End Sub

    End Class

End Namespace
