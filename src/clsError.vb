''' <summary>
''' Shows a caught error to the user.
''' </summary>
Public Class clsError

    ''' <summary>
    ''' Shows winError for ex as a modal dialog.
    ''' </summary>
    Public Shared Sub ShowError(ex As Exception)
        Dim win As New winError(ex)
        win.ShowDialog()
    End Sub
End Class
