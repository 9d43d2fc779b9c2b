''' <summary>
''' Where and when the profile's copy was bought; a date not after 1900-01-01 counts as unset.
''' </summary>
Public Class clsPurchaseInfo
    Public Property PurchasePlace As String
    Public Property PurchaseDate As Date
End Class
