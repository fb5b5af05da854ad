Imports System
Imports System.IO.StreamReader
Imports System.Drawing
Imports System.Runtime.InteropServices

Module WindowManip

  ' Used to get the current position of the selected window
  <DllImport("user32.dll")> _
  Function GetWindowRect(ByVal hwnd As IntPtr, <Out()> ByRef rect As Rectangle) As Int32
  End Function


  ' Used to set the position of the selected window
  <DllImport("user32.dll")>
  Public Function SetWindowPos(
      ByVal hWnd As IntPtr,
      ByVal hWndInsertAfter As IntPtr,
      ByVal X As Integer,
      ByVal Y As Integer,
      ByVal cx As Integer,
      ByVal cy As Integer,
      ByVal uFlags As Integer
  ) As Boolean
  End Function

  Public ReadOnly NOSIZE As Integer = 1
  Public ReadOnly NOMOVE As Integer = 2
  Public ReadOnly NOZORDER As Integer = 4
  Public ReadOnly NOREDRAW As Integer = 8
  Public ReadOnly NOACTIVATE As Integer = 16
  Public ReadOnly DRAWFRAME As Integer = 32
  Public ReadOnly FRAMECHANGED As Integer = 32
  Public ReadOnly SHOWWINDOW As Integer = 64
  Public ReadOnly HIDEWINDOW As Integer = 128
  Public ReadOnly NOCOPYBITS As Integer = 256
  Public ReadOnly NOOWNERZORDER As Integer = 512
  Public ReadOnly NOREPOSITION As Integer = 512
  Public ReadOnly NOSENDCHANGING As Integer = 1024
  Public ReadOnly DEFERERASE As Integer = 8192
  Public ReadOnly ASYNCWINDOWPOS As Integer = 16384

  Public Function GetWindowPosAndSize(ByVal theProcessHandle As IntPtr) As Rectangle
    ' Gets the position and size of the window for the selected process handle. Please note
    ' that this function does not work as expected.

    Try
      Dim rec As Rectangle

      GetWindowRect(theProcessHandle, rec)

      rec.Width = rec.Width - rec.X
      rec.Height = rec.Height - rec.Y

      Return rec

    Catch ex As Exception
      Return Nothing
    End Try

  End Function

  Public Function SetWindowPosAndSize(ByVal theProcessHandle As IntPtr, ByVal theWindow As Rectangle) As Boolean
    ' Sets the position and size of the window for the selected process handle. Please note
    ' that this function does not work as expected.

    Try
      SetWindowPos(theProcessHandle, Main.Handle, theWindow.Left, theWindow.Top, theWindow.Width, theWindow.Height, NOZORDER)
      Return True

    Catch ex As Exception
      Return False

    End Try

  End Function

  Public Function SetWindowPosAndSize2(ByVal theProcessHandle As IntPtr, ByVal winX As Integer, winY As Integer, winWidth As Integer, winHeight As Integer) As Boolean
    ' Sets the position and size of the window for the selected process handle. Please note
    ' that this function does not work as expected.

    Try
      SetWindowPos(theProcessHandle, -2, winX, winY, winWidth, winHeight, NOZORDER)
      Return True

    Catch ex As Exception
      Return False

    End Try

  End Function


End Module
