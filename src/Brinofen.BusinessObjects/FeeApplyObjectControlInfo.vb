Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A formula name, a decimal SubtractValue and a control info id, read from one data reader
    ''' row.
    ''' </summary>
    Public Class FeeApplyObjectControlInfo

        Public Property SubtractValue As Decimal
        Public Property FormulaName As String
        Public Property ControlInfoID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The fallback Nothing gives 0 for SubtractValue and ControlInfoID and Nothing for
            ' FormulaName.
            SubtractValue = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SubtractValue", Nothing)
            FormulaName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FormulaName", Nothing)
            ControlInfoID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ControlInfoID", Nothing)
        End Sub

    End Class

End Namespace
