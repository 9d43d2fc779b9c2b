Imports System.Text

''' <summary>
''' Interaction logic for winError.xaml
''' </summary>
Partial Public Class winError
    Inherits System.Windows.Window

    Private m_Ex As System.Exception

    ''' <summary>
    ''' Stores the exception for Loaded to show; it must not be Nothing, because Loaded calls
    ''' ToString on it.
    ''' </summary>
    Public Sub New(ex As System.Exception)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_Ex = ex
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub winError_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = _
            My.Application.Info
        txtProgram.Text = info.ProductName
        txtVersion.Text = String.Format("{0}.{1}.{2}", _
            info.Version.Major, info.Version.Minor, _
            info.Version.Build)
        info = Nothing
        txtTime.Text = Now.ToShortDateString & " " & Now.ToLongTimeString
        txtOS.Text = My.Computer.Info.OSFullName
        txtError.Text = FilterErrorText(m_Ex.ToString())
    End Sub

    Private Function FilterErrorText(ErrorText As String) As String
        ' Splitting on CR alone leaves each LF at the start of the next piece, so kept lines still
        ' break apart when appended.
        Dim Lines() As String = ErrorText.Split(Microsoft.VisualBasic.vbCr)
        Dim sb As New System.Text.StringBuilder

        ' The first line holds the exception type and message; it is kept even without a source
        ' location.
        sb.Append(Lines(0))
        For Each Line As String In Lines
            ' Keeps only stack frames that carry a .vb file and line number; frames without source
            ' info are dropped.
            If Line.Contains(".vb:") Then
                sb.Append(Line)
            End If
        Next Line
        Return sb.ToString
    End Function

    Private Sub btnEmail_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnEmail.Click
        ' send email to support
        Try
            ' Create new message
            Dim to_address As String = "support@mail.example"
            Dim subject As String = String.Format("Error in {0}", txtProgram.Text)
            ' %0D%0A is the URL-encoded CR LF, which a mailto body needs for line breaks. The error
            ' text breaks lines with LF alone, and is encoded so that &, # and % stay in the body.
            Dim body As String = String.Format( _
                "{0} ver. {1}%0D%0ATime: {2}%0D%0AOS: {3}%0D%0A%0D%0A{4}", _
                txtProgram.Text, txtVersion.Text, txtTime.Text, txtOS.Text, _
                Uri.EscapeDataString(txtError.Text.Replace(Microsoft.VisualBasic.vbLf, Microsoft.VisualBasic.vbCrLf)))
            Diagnostics.Process.Start( _
                String.Format("mailto:{0}?subject={1}&body={2}", to_address, subject, body))
        Catch ex As Exception
            System.Windows.MessageBox.Show("Unable to create email")
        Finally
            ' Closes the dialog whether or not the mail client opened.
            Me.Close()
        End Try
    End Sub

End Class
