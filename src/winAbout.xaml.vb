Imports System.Diagnostics
Imports System.Windows.Controls
Imports System.Windows.Navigation

Public Class winAbout

    Private Sub btnOK_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub hlink_RequestNavigate(sender As Object, e As RequestNavigateEventArgs) Handles hlink.RequestNavigate

        Try
            Dim startInfo As New ProcessStartInfo(e.Uri.AbsoluteUri)
            Process.Start(startInfo)
            ' Marking the event handled stops the hyperlink from also navigating inside the
            ' window.
            e.Handled = True

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub winAbout_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Dim fiinfo As New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            ' The assembly file's last write time is shown as the build date beside the version.
            Dim dWriteTime As Date = fiinfo.LastWriteTime

            txtProgram.Text = My.Application.Info.ProductName

            With My.Application.Info.Version
                ' Version 2.1.5 built on a given day shows "Version 2.1.5" followed by that day's
                ' short date; the revision number is left out.
                txtVersion.Text = String.Format("Version {0}.{1}.{2} {3}", .Major, .Minor, .Build, dWriteTime.ToShortDateString)
            End With

            txtCopyright.Text = My.Application.Info.Copyright

            Dim sVer As String = clsUpdate.CheckUpdate
            ' An empty result from CheckUpdate means no newer version, so only the "current"
            ' border is shown; otherwise the returned version text fills the notice.
            If sVer = String.Empty Then
                brdCurrent.Visibility = Windows.Visibility.Visible
            Else
                brdNewVersion.Visibility = Windows.Visibility.Visible
                txtNewVer.Text = String.Format("Version {0} is available.", sVer)
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
End Class
