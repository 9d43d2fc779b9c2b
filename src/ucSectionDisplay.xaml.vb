''' <summary>
''' All content is defined in XAML: a heading over left and right lists.
''' </summary>
Public Class ucSectionDisplay

End Class
