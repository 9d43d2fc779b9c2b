' Searchable picker for one profile from one of two loaded sources. Combo index 0 uses g_List1 and
' g_Dict1, and any other index uses g_List2 and g_Dict2. Typing filters titles into the list, and
' choosing an entry raises Selected with its ID and source number. Changing the source clears the
' text, which in turn empties the list and the selection.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports ProfilerData

Public Class ucSelector

    Public Event TextChanged(sender As Object, Text As String)
    Public Event Selected(SelectedId As String, DictNum As Integer)

    Private m_list() As ProData.TitleID
    Private m_dict As Dictionary(Of String, clsProfile)
    Private m_SelectedId As String
    ''' <summary>
    ''' One-shot timer that SetFocusOnInput uses to focus the text box 300 ms later.
    ''' </summary>
    Private WithEvents m_tmr As New System.Windows.Threading.DispatcherTimer

    Public Sub SetText(Text As String)

        Try

            txtSelect.Text = Text

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Public Sub SetFocusOnInput()
        Try
            m_tmr.Interval = New System.TimeSpan(0, 0, 0, 0, 300)
            m_tmr.Start()

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try

    End Sub

    Private Sub ucSelector_IsVisibleChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Me.IsVisibleChanged
        Try

            ' This runs each time the control is shown. Refilling the combo box and setting index
            ' 0 clears the search text through cboSource_SelectionChanged. Selector2 defaults to
            ' the second file when one is loaded.
            If CBool(e.NewValue) Then
                cboSource.Items.Clear()

                cboSource.Items.Add(g_FileName1)
                cboSource.SelectedIndex = 0

                If g_FileName2 <> String.Empty Then
                    cboSource.Items.Add(g_FileName2)

                    If Me.Name = "Selector2" Then
                        cboSource.SelectedIndex = 1
                    End If
                End If

            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub txtSelect_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSelect.TextChanged

        Try

            Dim lowerTitle As String

            ' The source is re-read on every text change, so the list follows the current combo
            ' choice.
            If cboSource.SelectedIndex = 0 Then
                m_list = g_List1
                m_dict = g_Dict1
            Else
                m_list = g_List2
                m_dict = g_Dict2
            End If

            ' Clearing a list that held a selection raises lstProfiles_SelectionChanged, which
            ' then reports an empty ID.
            lstProfiles.Items.Clear()
            lowerTitle = txtSelect.Text.Trim.ToLower

            If lowerTitle.Length > 0 Then

                For Each d As ProData.TitleID In m_list

                    ' This is a case-insensitive substring match, and a blank filter leaves the
                    ' list empty. The error is shown if the ID is not a key of m_dict or the
                    ' profile has no media type.
                    If d.Title.ToLower.Contains(lowerTitle) Then

                        Dim profile As clsProfile
                        profile = m_dict(d.ID)

                        ' For example, title T, year 1999, first media type M and collection 42
                        ' give "T (1999) M #42". The Tag keeps the ID for selection.
                        Dim Name As String = String.Format("{0} ({1}) {2} #{3}", profile.Title, profile.ProductionYear, profile.MediaTypes(0), profile.CollectionNumber)

                        Dim txt As New TextBlock
                        txt.Text = Name
                        txt.Tag = d.ID
                        lstProfiles.Items.Add(txt)

                    End If

                Next

            End If

            ' Raised even when the text is blank, with the trimmed, lowercased text rather than
            ' the raw input.
            RaiseEvent TextChanged(Me, lowerTitle)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub cboSource_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboSource.SelectionChanged

        Try
            txtSelect.Text = String.Empty


        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub lstProfiles_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lstProfiles.SelectionChanged

        Try

            Dim HasSelection As Boolean
            Dim Selected As TextBlock

            HasSelection = lstProfiles.SelectedIndex >= 0
            Selected = lstProfiles.SelectedItem

            If HasSelection Then
                m_SelectedId = Selected.Tag
            Else
                m_SelectedId = String.Empty
            End If

            ' The source number is the combo index plus one: 1 for the first file and 2 for the
            ' second.
            RaiseEvent Selected(m_SelectedId, cboSource.SelectedIndex + 1)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try

    End Sub

    Private Sub m_tmr_Tick(sender As Object, e As EventArgs) Handles m_tmr.Tick

        Try

            ' The timer is stopped first, so focus is taken once per SetFocusOnInput call.
            m_tmr.Stop()
            txtSelect.Focus()

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub
End Class
