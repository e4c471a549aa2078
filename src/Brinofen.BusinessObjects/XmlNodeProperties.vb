Imports System.Globalization
Imports System.Xml

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Writes an object's public properties as attributes of one element, and reads them back by the same names.</summary>
    Friend Module XmlNodeProperties

        ''' <summary>
        ''' Every readable, non-indexed public property becomes an attribute named after it; a
        ''' property whose value is Nothing is left out, so on Load that property keeps whatever the
        ''' target already held.
        ''' </summary>
        Public Function ToXmlNode(ByVal source As Object, ByVal document As XmlDocument, ByVal nodeName As String, ByVal dateFormat As String) As XmlNode
            Dim node As XmlElement = document.CreateElement(nodeName)
            For Each prop As Reflection.PropertyInfo In source.GetType().GetProperties()
                If Not prop.CanRead OrElse prop.GetIndexParameters().Length > 0 Then Continue For
                Dim value As Object = prop.GetValue(source, Nothing)
                If value Is Nothing Then Continue For
                ' A Date? with a value boxes to DateTime, so it uses dateFormat too; other values,
                ' enums and Booleans included, go through invariant-culture Convert.ToString.
                If TypeOf value Is DateTime Then
                    node.SetAttribute(prop.Name, CDate(value).ToString(dateFormat, CultureInfo.InvariantCulture))
                Else
                    node.SetAttribute(prop.Name, Convert.ToString(value, CultureInfo.InvariantCulture))
                End If
            Next
            Return node
        End Function

        Public Sub Load(ByVal target As Object, ByVal node As XmlNode)
            For Each prop As Reflection.PropertyInfo In target.GetType().GetProperties()
                If Not prop.CanWrite OrElse node.Attributes(prop.Name) Is Nothing Then Continue For
                Dim text As String = node.Attributes(prop.Name).Value
                ' Enum.Parse accepts the member name that ToXmlNode writes, and also a number, so
                ' an undefined value written as 99 reads back as 99.
                If prop.PropertyType.IsEnum Then
                    prop.SetValue(target, [Enum].Parse(prop.PropertyType, text), Nothing)
                Else
                    ' ChangeType parses with the invariant culture and ignores dateFormat, so a
                    ' date written in a format it can't parse makes Load throw.
                    prop.SetValue(target, Convert.ChangeType(text, prop.PropertyType, CultureInfo.InvariantCulture), Nothing)
                End If
            Next
        End Sub

    End Module

End Namespace
