Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData

    Public Class TestReportData

        ''' <summary>
        ''' Passes an empty parameter array, so the command runs with no arguments at all.
        ''' </summary>
        Public Shared Function TestReport() As DataSet
            Return DataUtility.ExecuteDataSet("TestReport", New SqlParameter() {})
        End Function
    End Class

End Namespace
