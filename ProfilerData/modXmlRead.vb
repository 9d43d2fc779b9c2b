Imports System.Globalization

''' <summary>
''' Reads the parts of an export element as the callers need them: empty text as Nothing,
''' booleans without regard to case, dates as yyyy-MM-dd and numbers whatever the culture.
''' </summary>
Friend Module modXmlRead

    Friend Function GetText(el As XElement, Name As String) As String
        Return NothingIfEmpty(el?.Element(Name)?.Value)
    End Function

    Friend Function GetAttr(el As XElement, Name As String) As String
        Return NothingIfEmpty(el?.Attribute(Name)?.Value)
    End Function

    Private Function NothingIfEmpty(Text As String) As String
        Return If(Text = String.Empty, Nothing, Text)
    End Function

    Friend Function GetBool(el As XElement, Name As String) As Boolean
        Return IsTrue(el?.Element(Name)?.Value)
    End Function

    Private Function IsTrue(Text As String) As Boolean
        Return String.Equals(Text, "true", StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Function ToInteger(Text As String) As Integer
        If Text Is Nothing Then Return 0
        Return Integer.Parse(Text, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' An unset date is left as Date's default value.
    ''' </summary>
    Friend Function GetDate(el As XElement, Name As String) As Date
        Dim sDate As String = GetText(el, Name)
        If sDate Is Nothing Then Return Nothing
        Return Date.ParseExact(sDate, "yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Nothing when the container is missing or lists no item.
    ''' </summary>
    Friend Function GetList(el As XElement, Container As String, Item As String) As String()
        Dim items() As String = el.Element(Container)?.Elements(Item).Select(Function(x) x.Value).ToArray()
        If items Is Nothing OrElse items.Length = 0 Then Return Nothing
        Return items
    End Function

    ''' <summary>
    ''' Sets each Boolean property of Target from the element of the same name anywhere below el.
    ''' </summary>
    Friend Sub FillFlags(Target As Object, el As XElement)
        For Each prop In Target.GetType().GetProperties()
            If prop.PropertyType Is GetType(Boolean) Then
                prop.SetValue(Target, IsTrue(el?.Descendants(prop.Name).FirstOrDefault()?.Value))
            End If
        Next
    End Sub
End Module
