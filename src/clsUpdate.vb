''' <summary>
''' Asks the update address, the UpdateUrl setting in App.config, for the newest version's number.
''' </summary>
Public Class clsUpdate

    ''' <summary>
    ''' Returns the newer version's text, or String.Empty when this version is the newest or the
    ''' address cannot be read.
    ''' </summary>
    Public Shared Function CheckUpdate() As String
        Try
            Using wc As New Net.WebClient
                Dim sVer As String = wc.DownloadString(Configuration.ConfigurationManager.AppSettings("UpdateUrl")).Trim
                If New Version(sVer) > My.Application.Info.Version Then Return sVer
            End Using

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return String.Empty
    End Function
End Class
