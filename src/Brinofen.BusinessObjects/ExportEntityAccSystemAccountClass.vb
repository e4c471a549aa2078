Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds an account code for one account class under an export entity and an accounting system,
    ''' and also carries an EntityID.
    ''' </summary>
    Public Class ExportEntityAccSystemAccountClass

        Public Property ExportEntityID As Long
        Public Property EntityID As Long
        Public Property AccSystemID As Long
        Public Property AccountClassID As Long
        Public Property AccountCode As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills five properties from columns with the same names, the four IDs as Long and
        ''' AccountCode as String, so the reader must already be on a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ExportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ExportEntityID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
            AccountClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccountClassID", Nothing)
            AccountCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountCode", Nothing)
        End Sub

    End Class

End Namespace
