''' <summary>
''' One Cast or Crew entry: the person's name, the credited-as name when there is one, and Desc.
''' Text is what the section compares across the two sides.
''' </summary>
Public Class ucName
    Private m_Name As String
    Private m_Desc As String = String.Empty

    Public Sub New(First As String, Middle As String, Last As String, Credited As String)
        InitializeComponent()
        Try
            ' Unset parts are left out, so they leave no double space.
            m_Name = String.Join(" ", {First, Middle, Last}.Where(Function(part) part <> String.Empty))
            If Credited <> String.Empty Then m_Name &= String.Format(" (credited as {0})", Credited)
            txtName.Text = m_Name

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Public Property Desc As String
        Get
            Return m_Desc
        End Get
        Set(value As String)
            m_Desc = value
            txtName.Text = String.Format("{0} {1}", m_Name, value).TrimEnd
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Return txtName.Text
        End Get
    End Property

    Public Sub SetBackground(Missing As Boolean)
        Try
            ' False leaves the current background unchanged, as in ucTextWrap.
            If Missing Then txtName.Background = BgMissing

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
End Class
