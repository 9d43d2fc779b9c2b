''' <summary>
''' One audio track of a profile.
''' </summary>
Public Class clsAudioTrack
    Public ReadOnly Property AudioContent As String
    Public ReadOnly Property AudioFormat As String
    Public ReadOnly Property AudioChannels As String

    Friend Sub New(el As XElement)
        ' Each property is its child element's text, or Nothing when that element is missing or
        ' empty.
        AudioContent = GetText(el, "AudioContent")
        AudioFormat = GetText(el, "AudioFormat")
        AudioChannels = GetText(el, "AudioChannels")
    End Sub
End Class
