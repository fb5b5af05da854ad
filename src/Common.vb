Imports System.IO

Module Common

    ''' <summary>
    ''' The program's version from its own assembly information. False gives all four parts
    ''' (major.minor.build.revision), the form stored in the Database table; True gives only
    ''' major.minor.
    ''' </summary>
    Public ReadOnly Property ProgVersion(ByVal bolShortVersion As Boolean) As String
        Get
            With GetType(Common).Assembly.GetName().Version
                If bolShortVersion Then Return .Major & "." & .Minor
                Return .Major & "." & .Minor & "." & .Build & "." & .Revision
            End With
        End Get
    End Property

    ''' <summary>
    ''' A new version starts with empty user settings. UpgradeSettings is True only until the
    ''' previous version's settings have been carried over once.
    ''' </summary>
    Public Sub progSettingsUpgrade()
        Try
            If My.Settings.UpgradeSettings Then
                My.Settings.Upgrade()
                My.Settings.UpgradeSettings = False
                My.Settings.Save()
            End If
        Catch ex As Exception
            MsgBox("Error upgrading settings: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function getFileFromFullPath(ByVal strFullPath As String) As String
        Return Path.GetFileName(strFullPath)
    End Function

    Public Function getFolderFromFullFilePath(ByVal strFullFilePath As String) As String
        Return Path.GetDirectoryName(strFullFilePath)
    End Function

End Module
