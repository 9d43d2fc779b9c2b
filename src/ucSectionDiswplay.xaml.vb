Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup

''' <summary>
''' Declares the class only; this file adds no members.
''' </summary>
Public Class ucSectionDiswplay

End Class
