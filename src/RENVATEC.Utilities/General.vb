Namespace Global.RENVATEC.Utilities

    ''' <summary>Small helpers for ID lists, bit flags and audit text.</summary>
    Public Class General

        ''' <summary>Joins the IDs into one delimited string, e.g. {1, 2} gives "1,2" (what the procedures take).</summary>
        Public Shared Function SplitIds(Of T)(ByVal ids As IEnumerable(Of T), Optional ByVal delimiter As String = ",") As String
            Return String.Join(delimiter, ids)
        End Function

        ''' <summary>The IDs of a delimited string; blank entries are skipped.</summary>
        Public Shared Function GetIdList(ByVal ids As String, Optional ByVal delimiter As Char = ","c) As List(Of Long)
            Return (From id In If(ids, "").Split(delimiter) Where id.Trim() <> "" Select CLng(id.Trim())).ToList()
        End Function

        Public Shared Function GetBit(ByVal value As Long, ByVal index As Integer) As Boolean
            Return (value And (1L << index)) <> 0
        End Function

        Public Shared Function RandomString(ByVal characters As String, ByVal length As Integer) As String
            Dim random As New Random()
            Return New String(Enumerable.Range(0, length).Select(Function(i) characters(random.Next(characters.Length))).ToArray())
        End Function

        ''' <summary>"name1: value1, name2: value2" from a comma-separated name list and the values in the same order.</summary>
        Public Shared Function BuildKeyValueString(ByVal names As String, ByVal ParamArray values() As Object) As String
            Dim keys() As String = names.Split(","c)
            Return String.Join(", ", keys.Select(Function(key, i) String.Format("{0}: {1}", key.Trim(), If(i < values.Length, values(i), Nothing))))
        End Function

    End Class

    ''' <summary>An unset date (DateTime.MinValue); the SQL bounds are those of the datetime type. A module: callers also use the names alone.</summary>
    Public Module MxConstants
        Public Const DATETIME_NULL As DateTime = #1/1/0001#
        Public Const DATE_NULL As Date = #1/1/0001#
        Public Const SQL_MINDATETIME As DateTime = #1/1/1753#
        Public Const SQL_MAXDATETIME As DateTime = #12/31/9999 11:59:59 PM#
        ''' <summary>The exception policy of the service layer (the host's config file defines it).</summary>
        Public Const ServicePolicy As String = "Service Policy"
        ''' <summary>The unit ID of a unit not given (as a missing StockTakeInnerID is stored).</summary>
        Public Const UomNotSpecified As Short = Short.MinValue
    End Module

End Namespace
