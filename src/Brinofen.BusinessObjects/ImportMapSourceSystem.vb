Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a source system's name with the ImportMapSourceID that its employee, job, entity and
    ''' instance mapping rows carry.
    ''' </summary>
    Public Class ImportMapSourceSystem

        Public Property SourceSystemName As String
        Public Property ImportMapSourceID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row; advancing the reader is left to the caller, as in
        ''' ImportMapSourceSystemList.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            SourceSystemName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SourceSystemName", Nothing)
            ImportMapSourceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportMapSourceID", Nothing)
        End Sub

    End Class

End Namespace
