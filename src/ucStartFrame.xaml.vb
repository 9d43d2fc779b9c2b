Imports System.ComponentModel
Imports System.Windows.Controls

Public Class ucStartFrame
    Public Event NextPressed()
    ''' <summary>
    ''' Starts at 0, then holds 1 or 2; the completion handler reads it to decide which slot
    ''' receives the loaded data.
    ''' </summary>
    Private m_ListLoading As Integer = 0

    ''' <summary>
    ''' Handlers are attached before Load is called so no event from the new object is missed;
    ''' objData_RunWorkerCompleted removes them again.
    ''' </summary>
    Private Sub LoadData(ByVal FileName As String)
        Try

            btnNext.IsEnabled = False

            ' Any value other than 1 fills the second slot.
            If m_ListLoading = 1 Then
                g_objData1 = New ProfilerData.ProData
                AddHandler g_objData1.ProgressChanged, AddressOf objData_ProgressChanged
                AddHandler g_objData1.RunWorkerCompleted, AddressOf objData_RunWorkerCompleted
                txtShowProcessing.Text = "Loading the xml file"
                pbarLoad.Value = 0
                g_objData1.Load(FileName, "")
            Else
                g_objData2 = New ProfilerData.ProData
                AddHandler g_objData2.ProgressChanged, AddressOf objData_ProgressChanged
                AddHandler g_objData2.RunWorkerCompleted, AddressOf objData_RunWorkerCompleted
                txtShowProcessing.Text = "Loading the xml file"
                pbarLoad.Value = 0
                g_objData2.Load(FileName, "")
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For example, a reported 42 shows "Processing 42%" with the bar at 42.
    ''' </summary>
    Private Sub objData_ProgressChanged(sender As Object, e As ProgressChangedEventArgs)
        Try
            txtShowProcessing.Text = String.Format("Processing {0}%", e.ProgressPercentage)
            pbarLoad.Value = e.ProgressPercentage
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both slots; for example, a first-slot load whose dictionary holds 250 entries ends
    ''' with "250 profiles loaded." and a full bar.
    ''' </summary>
    Private Sub objData_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            If m_ListLoading = 1 Then
                g_Dict1 = g_objData1.ProfilerDictionary
                g_List1 = g_objData1.TitleList
                txtShowProcessing.Text = String.Format("{0} profiles loaded.", g_Dict1.Count)
                pbarLoad.Value = 100
                ' Detached so the finished object no longer calls into this control.
                RemoveHandler g_objData1.ProgressChanged, AddressOf objData_ProgressChanged
                RemoveHandler g_objData1.RunWorkerCompleted, AddressOf objData_RunWorkerCompleted
            Else
                g_Dict2 = g_objData2.ProfilerDictionary
                g_List2 = g_objData2.TitleList
                txtShowProcessing.Text = String.Format("{0} profiles loaded.", g_Dict2.Count)
                pbarLoad.Value = 100
                RemoveHandler g_objData2.ProgressChanged, AddressOf objData_ProgressChanged
                RemoveHandler g_objData2.RunWorkerCompleted, AddressOf objData_RunWorkerCompleted
            End If
            DataLoaded()
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub DataLoaded()
        Try
            btnFile1.IsEnabled = True
            btnFile2.IsEnabled = True
            ' Next is offered only once the first file is chosen; a second file alone is not
            ' enough.
            If txtFile1.Text <> String.Empty Then btnNext.IsEnabled = True

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub btnFile1_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnFile1.Click
        Try
            ' An empty result from a cancelled dialog skips the load and leaves the slot's
            ' previous data untouched.
            txtFile1.Text = GetFile()
            If txtFile1.Text <> String.Empty Then
                ' Keeps m_ListLoading fixed until DataLoaded re-enables this button.
                btnFile2.IsEnabled = False
                g_Dict1 = New Dictionary(Of String, ProfilerData.clsProfile)
                m_ListLoading = 1
                LoadData(txtFile1.Text)
                ' Only the name part of the path is kept, so a file at any folder named data.xml
                ' stores "data.xml".
                g_FileName1 = IO.Path.GetFileName(txtFile1.Text)
            End If
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub btnFile2_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnFile2.Click
        Try
            txtFile2.Text = GetFile()
            If txtFile2.Text <> String.Empty Then
                btnFile1.IsEnabled = False
                g_Dict2 = New Dictionary(Of String, ProfilerData.clsProfile)
                m_ListLoading = 2
                LoadData(txtFile2.Text)
                g_FileName2 = IO.Path.GetFileName(txtFile2.Text)
            End If
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Function GetFile() As String
        Dim sFile As String = String.Empty
        Try
            Dim ofd As New Microsoft.Win32.OpenFileDialog
            ofd.Filter = "Profiler exports (*.xml)|*.xml"
            ofd.FilterIndex = 0
            ofd.Title = "Select exported collection"
            ' ShowDialog returns a nullable Boolean; only True assigns the path, so a cancel
            ' returns an empty string.
            If ofd.ShowDialog Then sFile = ofd.FileName
            ofd = Nothing
        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
        Return sFile
    End Function

    Private Sub btnNext_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnNext.Click
        RaiseEvent NextPressed()
    End Sub
End Class
