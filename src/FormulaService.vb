' Moves formula records between callers and the data layer. Insert, update and delete return the
' data routine's integer result, while the select and list methods wrap the returned reader in a
' FormulaList. Every method routes exceptions through the Enterprise Library "Service Policy" and
' rethrows only when the policy asks for it. Otherwise the caller gets the default -1 or Nothing.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects


Public Class FormulaService

#Region " Public Methods "

    Public Shared Function Insert(ByVal entityId As Integer, ByVal formulaName As String, ByVal formula As String, ByVal type As String) As Integer
        Dim returnValue As Integer = -1

        Try
            ' The data call takes the name, formula and type before the entity ID, a different
            ' order from this method's parameters.
            returnValue = Brinofen.Data.FormulaData.qryRENVATECFormula_Insert(formulaName, formula, type, entityId, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function Delete(ByVal formulaId As Integer) As Integer
        Dim returnValue As Integer = -1

        Try
            returnValue = Brinofen.Data.FormulaData.qryRENVATECFormula_Delete(formulaId, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function Update(ByVal formulaId As Integer, ByVal entityId As Integer, ByVal formulaName As String, ByVal formula As String, ByVal type As String) As Integer
        Dim returnValue As Integer = -1

        Try
            returnValue = Brinofen.Data.FormulaData.qryRENVATECFormula_Update(formulaId, formulaName, formula, type, entityId, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function SelectFormula(ByVal formulaId As Integer) As FormulaList
        Dim oFormulaList As FormulaList = Nothing

        Try
            ' The reader is disposed when the Using block ends, so FormulaList must finish reading
            ' from it inside its constructor.
            Using reader As IDataReader = Brinofen.Data.FormulaData.qryRENVATECFormula_Select_Reader(formulaId, Nothing)
                oFormulaList = New FormulaList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return oFormulaList
    End Function

    Public Shared Function ListAll(ByVal type As String, ByVal entityID As Integer) As FormulaList
        Dim oFormulaList As FormulaList = Nothing

        Try
            ' Type and entity ID together narrow the list; the reader is closed once the
            ' FormulaList has been built from it.
            Using reader As IDataReader = Brinofen.Data.FormulaData.qryRENVATECFormula_ListAll_Reader(type, entityID, Nothing)
                oFormulaList = New FormulaList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return oFormulaList
    End Function

#End Region


End Class
