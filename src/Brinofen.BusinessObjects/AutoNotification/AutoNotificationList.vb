Namespace Global.Brinofen.BusinessObjects.AutoNotification

    ''' <summary>The auto notifications set up for a notice type, one row each.</summary>
    Public Class AutoNotificationList
        Inherits List(Of DataRow)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            Dim table As New DataTable
            table.Load(reader)
            AddRange(table.Rows.Cast(Of DataRow)())
        End Sub

    End Class

End Namespace
