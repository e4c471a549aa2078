Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ReferenceData

        Public Property Value As Long
        Public Property Text As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Long, ByVal text As String)
            Me.Value = value
            Me.Text = text
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Value = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "Value", Nothing)
            Text = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Text", Nothing)
        End Sub

    End Class

End Namespace
