''' <summary>
''' A profile's suggested retail price, such as USD and 19.98.
''' </summary>
Public Class clsSRP
    Public Property DenominationType As String
    Public Property Value As String
End Class
