' Wraps a text box whose text is exposed as Text, sizes itself to half the main window's width
' less a margin, and can mark itself as missing.
Imports System.Windows.Controls

Public Class ucTextWrap
    Const WidthOffset As Integer = 180

    Public Property Text As String
        Get
            Return txtText.Text
        End Get
        Set(value As String)
            txtText.Text = value
        End Set
    End Property

    Public Sub ParentResized()
        Try
            ' A 1001-wide window gives (1001 - 180) / 2 = 410.5, which CInt rounds to even, giving
            ' 410.
            Width = CInt((My.Application.MainWindow.ActualWidth - WidthOffset) / 2)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try

    End Sub

    Public Sub SetBackground(Missing As Boolean)

        Try
            ' False leaves the current background unchanged.
            If Missing Then txtText.Background = BgMissing

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
End Class
