' Enables double buffering on a standard ListView so its redraws flicker less.
Imports System.Windows.Forms
Public Class ListViewFlickerFree
    Inherits ListView
    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
