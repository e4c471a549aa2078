Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One XSLT script that a DataImportTask holds in its DataImportXSLTList.
    ''' </summary>
    Public Class DataImportXSLT

        Public Property XSLTScript As String
        Public Property TaskDataImportXSLTID As Long

    End Class

End Namespace
