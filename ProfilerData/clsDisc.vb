''' <summary>
''' One disc of a profile; an empty side ID means that side is absent.
''' </summary>
Public Class clsDisc
    Public ReadOnly Property DescriptionSideA As String
    Public ReadOnly Property DescriptionSideB As String
    Public ReadOnly Property DiscIdSideA As String
    Public ReadOnly Property DiscIdSideB As String
    Public ReadOnly Property DualLayeredSideA As Boolean
    Public ReadOnly Property DualLayeredSideB As Boolean

    Friend Sub New(el As XElement)
        DescriptionSideA = GetText(el, "DescriptionSideA")
        DescriptionSideB = GetText(el, "DescriptionSideB")
        DiscIdSideA = GetText(el, "DiscIDSideA")
        DiscIdSideB = GetText(el, "DiscIDSideB")
        DualLayeredSideA = GetBool(el, "DualLayeredSideA")
        DualLayeredSideB = GetBool(el, "DualLayeredSideB")
    End Sub
End Class
