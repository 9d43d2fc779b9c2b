''' <summary>
''' Moves the user through three panels in one window by hiding the current one and showing the
''' next: start, then selection, then a profile display that runs its comparison on arrival. The
''' back buttons retrace that path. Menu items close the window, show the about box modally, or open
''' a help file. Each handler except the about box passes any exception to clsError.ShowError.
''' </summary>
Class MainWindow

    Private Sub StartFrame_NextPressed() Handles StartFrame.NextPressed
        Try
            StartFrame.Visibility = Visibility.Hidden
            SelectionFrame.Visibility = Visibility.Visible
            ' Focus is set only after the frame is made visible.
            SelectionFrame.SetFocusOnSelector1()
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub SelectionFrame_BackClicked() Handles SelectionFrame.BackClicked
        Try
            SelectionFrame.Visibility = Visibility.Hidden
            StartFrame.Visibility = Visibility.Visible
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub SelectionFrame_NextClicked() Handles SelectionFrame.NextClicked
        Try
            SelectionFrame.Visibility = Visibility.Hidden
            ProfileDisplay.Visibility = Visibility.Visible
            ' Compare runs on every forward move, so returning and pressing next again repeats the
            ' comparison.
            ProfileDisplay.Compare()
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As RoutedEventArgs) Handles mnuExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As RoutedEventArgs) Handles mnuAbout.Click
        Dim win As New winAbout
        win.ShowDialog()
    End Sub

    Private Sub mnuHelp_Click(sender As Object, e As RoutedEventArgs) Handles mnuHelp.Click
        Try
            ' Process.Start opens the help file with its associated viewer. A missing file raises
            ' an exception, which the Catch shows.
            System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath & "\DvdpCompare.chm")
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub ProfileDisplay_BackClicked() Handles ProfileDisplay.BackClicked
        Try
            ProfileDisplay.Visibility = Visibility.Hidden
            SelectionFrame.Visibility = Visibility.Visible
            SelectionFrame.SetFocusOnSelector1()
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
End Class
