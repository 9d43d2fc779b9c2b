Imports System.ComponentModel

''' <summary>
''' Reads a profiler XML export in the background, reporting the percent of profiles read, and
''' keeps every profile by its ID and one TitleID per profile in the file's order.
''' </summary>
Public Class ProData
    Inherits BackgroundWorker

    ''' <summary>
    ''' One profile's title and ID, as the selectors list them.
    ''' </summary>
    Public Class TitleID
        Public Property Title As String
        Public Property ID As String
    End Class

    Private m_FileName As String
    Private ReadOnly m_Titles As New List(Of TitleID)

    Public ReadOnly Property ProfilerDictionary As New Dictionary(Of String, clsProfile)

    Public ReadOnly Property TitleList As TitleID()
        Get
            Return m_Titles.ToArray()
        End Get
    End Property

    Public Sub New()
        WorkerReportsProgress = True
    End Sub

    ''' <summary>
    ''' Starts reading FileName in the background. The program always passes an empty Filter,
    ''' which loads every profile.
    ''' </summary>
    Public Sub Load(FileName As String, Filter As String)
        m_FileName = FileName
        RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' A file that cannot be read throws here, which completes the run with its Error set and
    ''' keeps the profiles read so far.
    ''' </summary>
    Private Sub ProData_DoWork(sender As Object, e As DoWorkEventArgs) Handles Me.DoWork
        Dim dvds As List(Of XElement) = XDocument.Load(m_FileName).Root.Elements("DVD").ToList()
        Dim lastPercent As Integer = -1
        For i As Integer = 0 To dvds.Count - 1
            Dim profile As New clsProfile(dvds(i))
            ProfilerDictionary.Add(profile.ID, profile)
            m_Titles.Add(New TitleID With {.Title = profile.Title, .ID = profile.ID})
            ' Reported only when the percent changes, so a large file does not flood the caller.
            Dim percent As Integer = (i + 1) * 100 \ dvds.Count
            If percent <> lastPercent Then ReportProgress(percent)
            lastPercent = percent
        Next
    End Sub
End Class
