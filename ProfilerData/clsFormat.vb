''' <summary>
''' A profile's video format, with its color and dimension flags.
''' </summary>
Public Class clsFormat
    ''' <summary>
    ''' As the export writes it, such as 1.85.
    ''' </summary>
    Public Property FormatAspectRatio As String
    ''' <summary>
    ''' NTSC or PAL.
    ''' </summary>
    Public Property FormatVideoStandard As String
    Public Property FormatLetterBox As Boolean
    Public Property Format16X9 As Boolean
    Public Property ClrColor As Boolean
    Public Property ClrBlackAndWhite As Boolean
    Public Property ClrColorized As Boolean
    Public Property ClrMixed As Boolean
    Public Property Dim2D As Boolean
    Public Property Dim3DAnaglyph As Boolean
    Public Property Dim3DBluRay As Boolean
End Class
