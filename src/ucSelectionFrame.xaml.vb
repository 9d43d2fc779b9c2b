' Pairs two ucSelector controls so the user can pick two profiles to compare. Each selector
' reports an ID and a source number, which are kept in the fields below. Next resolves both into
' g_ProfileOne and g_ProfileTwo and then raises NextClicked. Text typed into the first selector is
' copied into the second.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup

Public Class ucSelectionFrame

    Public Event BackClicked()
    Public Event NextClicked()
    ''' <summary>
    ''' These hold the last ID and source number reported by each selector. Source 1 means g_Dict1
    ''' and any other number means g_Dict2; an empty ID means nothing is picked.
    ''' </summary>
    Private m_SelectedId1 As String
    Private m_SelectedId2 As String
    Private m_SelectedDict1 As Integer
    Private m_SelectedDict2 As Integer

    Private Sub btnBack_Click(sender As Object, e As RoutedEventArgs) Handles btnBack.Click
        RaiseEvent BackClicked()
    End Sub

    Private Sub btnNext_Click(sender As Object, e As RoutedEventArgs) Handles btnNext.Click

        ' A missing key throws before NextClicked is raised. If only the second lookup fails,
        ' g_ProfileOne is already set.
        Try

            If m_SelectedDict1 = 1 Then
                g_ProfileOne = g_Dict1(m_SelectedId1)
            Else
                g_ProfileOne = g_Dict2(m_SelectedId1)
            End If

            If m_SelectedDict2 = 1 Then
                g_ProfileTwo = g_Dict1(m_SelectedId2)
            Else
                g_ProfileTwo = g_Dict2(m_SelectedId2)
            End If


            RaiseEvent NextClicked()

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try

    End Sub

    Private Sub Selector1_Selected(SelectedId As String, DictNum As Integer) Handles Selector1.Selected
        Try
            m_SelectedId1 = SelectedId
            m_SelectedDict1 = DictNum

            ' In VB a Nothing string equals String.Empty, so Next stays disabled until both
            ' selectors have reported an ID.
            btnNext.IsEnabled = (m_SelectedId1 <> String.Empty) And (m_SelectedId2 <> String.Empty)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub Selector2_Selected(SelectedId As String, DictNum As Integer) Handles Selector2.Selected
        Try
            m_SelectedId2 = SelectedId
            m_SelectedDict2 = DictNum

            btnNext.IsEnabled = (m_SelectedId1 <> String.Empty) And (m_SelectedId2 <> String.Empty)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub


    Private Sub rb_Checked(sender As Object, e As RoutedEventArgs) Handles rbAll.Checked, rbDiff.Checked
        Try

            ' Checked can fire while the XAML is still loading, before rbDiff is assigned.
            If rbDiff IsNot Nothing Then
                g_DiffOnly = rbDiff.IsChecked
            End If

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Private Sub Selector1_TextChanged(sender As Object, Text As String) Handles Selector1.TextChanged
        Try

            ' Selector1 passes its trimmed, lowercased text, and setting it reruns Selector2's
            ' filter.
            Selector2.SetText(Text)

        Catch ex As Exception
            clsError.ShowError(ex)
        End Try
    End Sub

    Public Sub SetFocusOnSelector1()

        Selector1.SetFocusOnInput()

    End Sub

End Class
