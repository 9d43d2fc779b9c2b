''' <summary>
''' What a Cast and a Crew entry share: the person's names, or a divider's caption as FullName.
''' </summary>
Public MustInherit Class clsPerson
    Public ReadOnly Property FirstName As String
    Public ReadOnly Property MiddleName As String
    Public ReadOnly Property LastName As String
    Public ReadOnly Property CreditedAs As String
    Public ReadOnly Property FullName As String

    Friend Sub New(el As XElement)
        FirstName = GetAttr(el, "FirstName")
        MiddleName = GetAttr(el, "MiddleName")
        LastName = GetAttr(el, "LastName")
        CreditedAs = GetAttr(el, "CreditedAs")
        FullName = GetAttr(el, "Caption")
    End Sub
End Class
