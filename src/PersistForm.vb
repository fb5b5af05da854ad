''''''''''''''''''''''''''''''''''''''''
'' Class module for control form settings.
'' Saves, reads and validates the window's location setting
''''''''''''''''''''''''''''''''''''''''

Public Class PersistForm

  ''' <summary>
  ''' Form whose Name prefixes every settings key used here (Name_Left, Name_Top, Name_Width,
  ''' Name_Height, Name_WindowState); each key must exist as a setting, otherwise the lookup throws
  ''' and the helper's Catch shows a message box.
  ''' </summary>
  Private _frmForm As Form

  '    '''''''''''''''''''''''''''''''''''''''''
  '    '' Stores the current form.
  '    '''''''''''''''''''''''''''''''''''''''''

  Public Property Form() As Form
    Get
      Return _frmForm
    End Get

    Set(value As Form)
      ' Replacing the form leaves _bolIsLoaded as it was, so if an earlier load has run, a later
      ' SaveSettings writes the new form's values.
      _frmForm = value
    End Set

  End Property

  '    '''''''''''''''''''''''''''''''''''''''''
  '    '' Sets the current form.
  '    '''''''''''''''''''''''''''''''''''''''''


  Public Sub New(ByVal theForm As Form)
    _frmForm = theForm
  End Sub


  '    '''''''''''''''''''''''''''''''''''''''''
  '    '' Load setting with some check
  '    '''''''''''''''''''''''''''''''''''''''''

  Private _bolIsLoaded As Boolean = False

  ''' <summary>
  ''' Applies only the stored window state, without position or size, and does not set _bolIsLoaded,
  ''' so on its own it does not enable SaveSettings.
  ''' </summary>
  Public Sub LoadStateSetting()
    On Error Resume Next
    _formStateLoad(_frmForm, False)
  End Sub

  ''' <summary>
  ''' skipStateLoad defaults to True, so only position and size are restored unless the caller
  ''' passes False.
  ''' </summary>
  Public Sub LoadSettings(Optional skipStateLoad As Boolean = True)
    On Error Resume Next

    ' The position is restored first, so that the size load's on-screen check also covers it.
    _formPositionLoad(_frmForm)
    _formSizeLoad(_frmForm)

    If skipStateLoad = False Then _formStateLoad(_frmForm)

    ' Because of On Error Resume Next this line runs even if a step above threw, so saving is
    ' enabled after any load attempt; each helper also catches its own errors.
    _bolIsLoaded = True '// set global variable to indicate that loading is succession

  End Sub


  '    '''''''''''''''''''''''''''''''''''''
  '    '' Save settings when form close
  '    '''''''''''''''''''''''''''''''''''''
  Public Sub SaveSettings(Optional SaveSettingsToDisk As Boolean = False)

    On Error Resume Next

    ' Saving waits until LoadSettings has run, so a form closed before loading cannot overwrite
    ' the stored values with its unrestored bounds.
    If _bolIsLoaded Then

      _formPositionSave(_frmForm)
      _formSizeSave(_frmForm)
      _formStateSave(_frmForm)

      ' Without this flag the new values change only the in-memory My.Settings object;
      ' My.Settings.Save writes them out.
      If SaveSettingsToDisk Then
        My.Settings.Save()  ' I don't see why this needs to happen every time the for is closed
      End If

    End If

  End Sub

  '    '''''''''''''''''''''''''''''''''''''
  '    '' Saves Form Size
  '    '''''''''''''''''''''''''''''''''''''

  Private Sub _formSizeSave(ByVal theForm As Form)

    Try
      ' Bounds are stored only in the Normal state, so closing while maximized or minimized keeps
      ' the last restored size instead of recording the maximized or minimized bounds.
      If theForm.WindowState = FormWindowState.Normal Then
        My.Settings(theForm.Name & "_Width") = theForm.Width
        My.Settings(theForm.Name & "_Height") = theForm.Height
      End If

    Catch ex As Exception
      MsgBox("Error saving form size for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Try
  End Sub

  '    '''''''''''''''''''''''''''''''''''''
  '    '' Loads form state (Minimized, Maximized, Normal)
  '    '''''''''''''''''''''''''''''''''''''
  Private Sub _formStateLoad(ByVal theForm As Form, Optional ByVal alwaysMinimise As Boolean = False)

    Try

      Dim intWindowState As Integer
      If alwaysMinimise = True Then
        intWindowState = FormWindowState.Minimized
        theForm.WindowState = intWindowState

      Else
        ' The stored Integer converts to FormWindowState: 0 Normal, 1 Minimized, 2 Maximized.
        intWindowState = My.Settings(theForm.Name & "_WindowState")
        theForm.WindowState = intWindowState
      End If

      'only minimise if access from tray
      If intWindowState = FormWindowState.Minimized Then
        ' Hiding the minimized form leaves no visible window at all.
        theForm.Hide()
      End If

    Catch ex As Exception
      theForm.ResumeLayout()
      MsgBox("Error loading form state for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Try
  End Sub

  '    '''''''''''''''''''''''''''''''''''''
  '    '' Saves form state (Minimized, Maximized, Normal)
  '    '''''''''''''''''''''''''''''''''''''

  Private Sub _formStateSave(ByVal theForm As Form)

    Try
      ' The state is saved whatever it is, unlike size and position, so a form closed maximized
      ' reopens maximized once the state is loaded.
      My.Settings(theForm.Name & "_WindowState") = theForm.WindowState

    Catch ex As Exception
      theForm.ResumeLayout()
      MsgBox("Error saving form state for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Try
  End Sub


  '    '''''''''''''''''''''''''''''''''''''
  '    '' Loads Form Size
  '    '''''''''''''''''''''''''''''''''''''
  Private Sub _formSizeLoad(ByVal theForm As Form, Optional ByVal theDefaultHeight As Long = -1, Optional ByVal theDefaultWidth As Long = -1)
    Try

      Dim lngDefaultHeight As String
      Dim lngDefaultWidth As String

      ' -1 means no default was passed, so the form's current height is kept when nothing is
      ' stored.
      If theDefaultHeight = -1 Then
        lngDefaultHeight = theForm.Height
      Else
        lngDefaultHeight = theDefaultHeight
      End If

      If theDefaultWidth = -1 Then
        lngDefaultWidth = theForm.Width
      Else
        lngDefaultWidth = theDefaultWidth
      End If

      ' A stored -1 marks a missing saved value, and the default chosen above is used instead.
      If My.Settings(theForm.Name & "_Height") = -1 Then
        theForm.Height = lngDefaultHeight
      Else
        theForm.Height = My.Settings(theForm.Name & "_Height")
      End If

      If My.Settings(theForm.Name & "_Width") = -1 Then
        theForm.Width = lngDefaultWidth
      Else
        theForm.Width = My.Settings(theForm.Name & "_Width")
      End If

      'make sure it's on the screen (allowing for a boundary each size)
      If theForm.Left < 0 Then theForm.Left = 0
      ' Example on a 1920-pixel-wide primary screen: Left 1500 with Width 800 reaches 2300, so
      ' Left becomes 1120. A form wider than the screen ends with a negative Left, because this
      ' check runs after the one above.
      If theForm.Left + theForm.Width > Screen.PrimaryScreen.Bounds.Width Then theForm.Left = Screen.PrimaryScreen.Bounds.Width - theForm.Width
      If theForm.Top < 0 Then theForm.Top = 0
      If theForm.Top + theForm.Height > Screen.PrimaryScreen.Bounds.Height Then theForm.Top = Screen.PrimaryScreen.Bounds.Height - theForm.Height

    Catch ex As Exception
      theForm.ResumeLayout()
      MsgBox("Error loading form size for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Try

  End Sub

  '    '''''''''''''''''''''''''''''''''''''
  '    '' Saves Form Position
  '    '''''''''''''''''''''''''''''''''''''
  Private Sub _formPositionSave(ByVal theForm As Form)

    Try

      If theForm.WindowState = FormWindowState.Normal Then
        My.Settings(theForm.Name & "_Left") = theForm.Left
        My.Settings(theForm.Name & "_Top") = theForm.Top
      End If

    Catch ex As Exception
      MsgBox("Error saving form position for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Try

  End Sub

  '    '''''''''''''''''''''''''''''''''
  '    '' Loads Form Position i.e Coordinates
  '    '''''''''''''''''''''''''''''''''

  Private Sub _formPositionLoad(ByVal theForm As Form, Optional ByVal defaultLeft As Long = -1, Optional ByVal defaultTop As Long = -1, Optional overrideAutoFix As Boolean = False)

    Try

      Dim lngDefaultLeft As Long
      Dim lngDefaultTop As Long

      'reset to middle
      If defaultLeft = -1 Then
        ' Centers on the primary screen: a 1920-wide screen and an 800-wide form give 960 - 400 =
        ' 560. The Double result is rounded when it is stored in the Long.
        lngDefaultLeft = (Screen.PrimaryScreen.Bounds.Width / 2) - theForm.Width / 2
      Else
        lngDefaultLeft = defaultLeft

      End If

      'reset to middle
      If defaultTop = -1 Then
        lngDefaultTop = (Screen.PrimaryScreen.Bounds.Height / 2) - theForm.Height / 2
      Else
        lngDefaultTop = defaultTop
      End If

      ' Only a stored -1 selects the centered default; any other stored value is applied as it is,
      ' even if it is off-screen, and _formSizeLoad clamps it afterwards.
      If My.Settings(theForm.Name & "_Top") = -1 Then
        theForm.Top = lngDefaultTop
      Else
        theForm.Top = My.Settings(theForm.Name & "_Top")

      End If

      If My.Settings(theForm.Name & "_Left") = -1 Then
        theForm.Left = lngDefaultLeft
      Else
        theForm.Left = My.Settings(theForm.Name & "_Left")

      End If

    Catch ex As Exception
      MsgBox("Error loading form position for '" & theForm.Name & "': " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Try

  End Sub

End Class
