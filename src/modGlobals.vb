Imports ProfilerData

''' <summary>
''' What the steps hand on to each other: each file's loader, profiles, titles and name, the two
''' chosen profiles, the display mode, and the highlight of an entry missing on the other side.
''' </summary>
Module modGlobals
    Public g_objData1 As ProData
    Public g_objData2 As ProData
    Public g_Dict1 As Dictionary(Of String, clsProfile)
    Public g_Dict2 As Dictionary(Of String, clsProfile)
    Public g_List1() As ProData.TitleID
    Public g_List2() As ProData.TitleID
    Public g_FileName1 As String
    Public g_FileName2 As String
    Public g_ProfileOne As clsProfile
    Public g_ProfileTwo As clsProfile
    Public g_DiffOnly As Boolean
    Public BgMissing As Brush = Brushes.LightPink
End Module
