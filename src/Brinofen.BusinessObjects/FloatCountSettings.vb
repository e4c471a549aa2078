Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An id and a description, each read through ReadField by column name.
    ''' </summary>
    Public Class FloatCountSettings

        Public Property FloatCountSettingsID As Integer
        Public Property Description As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' FloatCountSettingsID is an Integer, whereas most ids in these classes are Long.
            FloatCountSettingsID = ReadField(reader, "FloatCountSettingsID")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

End Namespace
