Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup

''' <summary>
''' All content is defined in XAML: a heading over left and right lists.
''' Declares the class only; this file adds no members.
''' </summary>
Public Class ucSectionDisplay

End Class
