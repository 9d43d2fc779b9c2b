''' <summary>
''' One Cast entry: an actor, or a divider whose caption is FullName.
''' </summary>
Public Class clsActor
    Inherits clsPerson

    ''' <summary>
    ''' person is the divider that closes a group (EndDiv), which the Cast section draws as a rule
    ''' line.
    ''' </summary>
    Public Enum eDividerType
        actor
        episode
        group
        person
    End Enum

    Public ReadOnly Property DividerType As eDividerType
    Public ReadOnly Property Role As String

    Friend Sub New(el As XElement)
        MyBase.New(el)
        Role = GetAttr(el, "Role")
        If el.Name.LocalName <> "Divider" Then
            DividerType = eDividerType.actor
        ElseIf GetAttr(el, "Type") = "Episode" Then
            DividerType = eDividerType.episode
        ElseIf GetAttr(el, "Type") = "Group" Then
            DividerType = eDividerType.group
        Else
            DividerType = eDividerType.person
        End If
    End Sub
End Class
