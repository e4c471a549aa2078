Namespace Global.Brinofen.BusinessObjects

    Public Class DataImportTask

        Public Property TaskNameId As Long
        Public Property TaskName As String
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long
        Public Property ImportMapEmployee As String
        Public Property ImportMapJob As String
        Public Property ImportMapEntity As String
        Public Property ImportMapItem As String
        Public Property ImportMapItemGroup As String
        Public Property ImportMapItemSubGroup As String
        Public Property ImportMapSalesItem As String
        Public Property ImportMapSalesItemGroup As String
        Public Property ImportMapSalesItemDepartment As String
        Public Property ImportMapSalesItemCategory As String
        Public Property AuditLogLevel As Integer
        Public Property ImportSourceType As String
        Public Property ImportType As String
        Public Property SourceFolder As String
        Public Property SourceFileName As String
        Public Property ValidationMode As String
        Public Property PreprocessWithXSLT As String
        Public Property CSVFileSource As String
        Public Property Header As String
        Public Property DelimitedDelimiter As String
        Public Property DataImportXSLTList As List(Of DataImportXSLT)
        Public Property DelimitedIncludesHeader As String
        Public Property AuditLogFolder As String
        Public Property AuditLogFileName As String
        Public Property EdiMapping As String

    End Class

End Namespace
