''' <summary>
''' One Crew entry: a person, or a divider whose caption is FullName.
''' </summary>
Public Class clsCredit
    Inherits clsPerson

    ''' <summary>
    ''' The Crew section lists person and episode entries and skips the other kinds.
    ''' </summary>
    Public Enum eDividerType
        person
        episode
        group
        endDiv
    End Enum

    Public ReadOnly Property DividerType As eDividerType
    Public ReadOnly Property CreditSubtype As String

    Friend Sub New(el As XElement)
        MyBase.New(el)
        CreditSubtype = GetAttr(el, "CreditSubtype")
        If el.Name.LocalName <> "Divider" Then
            DividerType = eDividerType.person
        ElseIf GetAttr(el, "Type") = "Episode" Then
            DividerType = eDividerType.episode
        ElseIf GetAttr(el, "Type") = "Group" Then
            DividerType = eDividerType.group
        Else
            DividerType = eDividerType.endDiv
        End If
    End Sub
End Class
