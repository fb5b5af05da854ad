' Sets up and maintains the program's database at start-up. appInitialise builds a default folder
' under the user's documents folder, then appConnectToDatabase finds, adopts or creates the
' database file through the saved Database setting, and finally checkDatabaseVersion compares the
' version text kept in the one-row Database table with the program's assembly version. When the
' two differ, upgradeDatabase applies schema and data changes one version step at a time, reading
' and writing the stored version through dbGetVersion and dbChangeDatabaseVersion. All database
' work goes through the shared PMDB object. SQLDate and listFind are small helpers for date text
' and case-insensitive list lookup.
Imports System.IO

Module SQLLiteShared

    ''' <summary>
    ''' The one PMData instance that every function here uses to query, change, back up and restore
    ''' the database. Its DatabasePath must be set before ConnectToDatabase is called.
    ''' </summary>
    Public PMDB As PMData = New PMData()

    ''' <summary>
    ''' Appended straight to the default folder path to give the file that is created or adopted at
    ''' the default location.
    ''' </summary>
    Public gblDefaultDatabaseFileName As String = "Data.db"
    ''' <summary>
    ''' Filled by appInitialise from the documents folder and the application title.
    ''' appConnectToDatabase reads it, so it must be set before that call.
    ''' </summary>
    Public gblDefaultPath As String
    Public gblSQL As String = ""

    ''' <summary>
    ''' Climbs the stored version toward the program version one step per loop pass. Each step ends
    ''' by writing the next version number, so a database several versions behind passes through
    ''' every step in order. Returns True only when no step failed and the final version write
    ''' succeeded. A failed step restores the backup and ends the program, so callers never receive
    ''' False from that path.
    ''' </summary>
    Public Function upgradeDatabase() As Boolean

        Dim theVersion As String
        Dim progVersion As String
        Dim sqlString As String
        ' Counts failures across steps, but any step with errors leaves the loop, so in practice
        ' it holds the failures of a single step. It also decides the outcome after the loop.
        Dim errorCount As Integer = 0
        Dim errorMessage As String = ""
        ' Keeps the backup to one per call, taken before the first step that changes anything. A
        ' later restore therefore returns the database to its state before this whole run, not
        ' just before the failing step.
        Dim autoBackupCreated As Boolean = False

        upgradeDatabase = False

        Try
            theVersion = dbGetVersion()
            ' Version.ToString gives four dot-separated parts, which is the form the "x.x.x.x"
            ' case labels below are matched against.
            progVersion = System.Convert.ToString(My.Application.Info.Version) 'Version details are obtained from the project properties, assembly information
            Debug.Print("progVersion: " & progVersion & ", dbVersion: " & theVersion)

            Do While Not theVersion = progVersion
                ' Re-reading here picks up the version written by the previous pass, which is what
                ' chooses the next case.
                theVersion = dbGetVersion()

                Select Case theVersion

                    ' "-1" is what dbGetVersion returns when the Database table is missing, empty
                    ' or held several rows. This step creates the table if needed and adds the
                    ' Commands column to Processes.
                    Case "-1"
                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        ' The field check lets the step run again against an existing table. This
                        ' happens after dbGetVersion purged duplicate rows: creation and insert
                        ' are skipped, and the later version write inserts a fresh row because the
                        ' table is empty.
                        If Not PMDB.DoesFieldExist("Database", "Version") Then

                            'Database table
                            sqlString = "CREATE TABLE Database(" &
                                    "Version STRING );"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not create table 'Database'"
                            End If

                            'Insert version into database
                            sqlString = "INSERT INTO [Database] ([Version]) " &
                                "VALUES (""" & Common.ProgVersion(False) & """);"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add version information to table 'Database'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "Commands") Then
                            'Add new field ('Commands') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [Commands] STRING DEFAULT """""

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'Commands' field to table 'Processes'"
                            End If

                        End If

                        ' Any failure stops the climb. The message lists every failure, the backup
                        ' is restored, and leaving the loop with errorCount above zero makes the
                        ' code after the loop end the program.
                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            ' Writing the next version is what lets the following pass select the
                            ' next case. Skipping it would repeat this step forever.
                            dbChangeDatabaseVersion("1.2.0.1")
                        End If

                    ' Adds WindowState to Processes, then fills any NULLs in it.
                    Case "1.2.0.1"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowState") Then
                            'Add new field ('WindowState') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowState] INTEGER DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowState' field to table 'Processes'"
                            End If

                        End If

                        'Update existing data that has no value with defaults
                        sqlString = "UPDATE [Processes] SET [WindowState] = 0 WHERE [WindowState] IS NULL"

                        ' This NULL fill runs whether or not the column was just added, so a
                        ' column that already existed with NULL values is brought to 0 as well.
                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowState'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("1.3.0.0")
                        End If

                    ' No backup is taken here because only the version text changes.
                    Case "1.3.0.0"
                        'No need to do anything - version number has changed, but no change has been made to the database structure or it's stored data
                        dbChangeDatabaseVersion("1.4.0.0")

                    ' Adds six window-placement columns. Each ALTER is guarded by DoesFieldExist,
                    ' so the step can run against a table that already holds some of them.
                    Case "1.4.0.0"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowLeft") Then
                            'Add new field ('WindowLeft') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowLeft] INTEGER DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowLeft' field to table 'Processes'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowTop") Then
                            'Add new field ('WindowTop') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowTop] INTEGER DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowTop' field to table 'Processes'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowWidth") Then
                            'Add new field ('WindowWidth') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowWidth] INTEGER DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowWidth' field to table 'Processes'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowHeight") Then
                            'Add new field ('WindowHeight') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowHeight] INTEGER DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowHeight' field to table 'Processes'"
                            End If

                        End If

                        ' A NOT NULL column added to a table with existing rows needs a non-NULL
                        ' default for those rows, which DEFAULT 0 supplies.
                        If Not PMDB.DoesFieldExist("Processes", "WindowMove") Then
                            'Add new field ('WindowMove') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowMove] BOOLEAN NOT NULL DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowMove' field to table 'Processes'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowMoveCheck") Then
                            'Add new field ('WindowMoveCheck') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowMoveCheck] BOOLEAN NOT NULL DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowMoveCheck' field to table 'Processes'"
                            End If

                        End If

                        'Update existing data that has no value with defaults
                        sqlString = "UPDATE [Processes] SET [WindowLeft] = 0 WHERE [WindowLeft] IS NULL"

                        ' The six NULL fills run unconditionally and each failure is counted on
                        ' its own, so this step can report up to twelve errors: six adds plus six
                        ' fills.
                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowLeft'"
                        End If

                        sqlString = "UPDATE [Processes] SET [WindowTop] = 0 WHERE [WindowTop] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowTop'"
                        End If

                        sqlString = "UPDATE [Processes] SET [WindowWidth] = 0 WHERE [WindowWidth] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowWidth'"
                        End If

                        sqlString = "UPDATE [Processes] SET [WindowHeight] = 0 WHERE [WindowHeight] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowHeight'"
                        End If

                        sqlString = "UPDATE [Processes] SET [WindowMove] = 0 WHERE [WindowMove] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowMove'"
                        End If

                        sqlString = "UPDATE [Processes] SET [WindowMoveCheck] = 0 WHERE [WindowMoveCheck] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowCheck'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("2.0.0.0")
                        End If

                    ' Adds the LaunchOnStart and CloseOnClose flags to Processes, both defaulting
                    ' to 0.
                    Case "2.0.0.0"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        If Not PMDB.DoesFieldExist("Processes", "LaunchOnStart") Then
                            'Add new field ('LaunchOnStart') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [LaunchOnStart] BOOLEAN NOT NULL DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'LaunchOnStart' field to table 'Processes'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "CloseOnClose") Then
                            'Add new field ('CloseOnClose') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [CloseOnClose] BOOLEAN NOT NULL DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'CloseOnClose' field to table 'Processes'"
                            End If

                        End If

                        'Update existing data that has no value with defaults
                        sqlString = "UPDATE [Processes] SET [LaunchOnStart] = 0 WHERE [LaunchOnStart] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'LaunchOnStart'"
                        End If

                        sqlString = "UPDATE [Processes] SET [CloseOnClose] = 0 WHERE [CloseOnClose] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'CloseOnClose'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("2.1.0.0")
                        End If

                    ' The only step that touches ScheduledTasks. It adds CommandLine and gives
                    ' NULL entries the same value the column default supplies.
                    Case "2.1.0.0"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        If Not PMDB.DoesFieldExist("ScheduledTasks", "CommandLine") Then
                            'Add new field ('CommandLine') into 'ScheduledTasks' table
                            sqlString = "ALTER TABLE [ScheduledTasks] ADD COLUMN [CommandLine] STRING DEFAULT """""

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'CommandLine' field to table 'ScheduledTasks'"
                            End If

                        End If

                        'Update existing data that has no value with defaults
                        sqlString = "UPDATE [ScheduledTasks] SET [CommandLine] = """" WHERE [CommandLine] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'CommandLine'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("2.2.0.0")
                        End If

                    ' Adds WindowTitle and MatchWindowTitle to Processes, with the same
                    ' add-then-fill pattern as the earlier steps.
                    Case "2.2.0.0"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        If Not PMDB.DoesFieldExist("Processes", "WindowTitle") Then
                            'Add new field ('WindowTitle') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [WindowTitle] STRING DEFAULT """""

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'WindowTitle' field to table 'Processes'"
                            End If

                        End If

                        If Not PMDB.DoesFieldExist("Processes", "MatchWindowTitle") Then
                            'Add new field ('MatchWindowTitle') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [MatchWindowTitle] BOOLEAN NOT NULL DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'MatchWindowTitle' field to table 'Processes'"
                            End If

                        End If

                        'Update existing data that has no value with defaults
                        sqlString = "UPDATE [Processes] SET [WindowTitle] = """" WHERE [WindowTitle] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'WindowTitle'"
                        End If

                        sqlString = "UPDATE [Processes] SET [MatchWindowTitle] = 0 WHERE [MatchWindowTitle] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'MatchWindowTitle'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("2.3.0.0")
                        End If

                    ' Changes data, not schema. Only the Tasks row whose ID is 2 is renamed.
                    Case "2.3.0.0"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        'Update 'Tasks' table, change inverted "Shutdown" name to "Close" and deprecate/remove old task (System.Windows.Forms.Application.Exit)
                        sqlString = "UPDATE [Tasks] SET [Name] = ""Close"" WHERE [ID] = 2;"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update the 'Shutdown' field ('Name') in table 'Tasks'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("2.4.0.0")
                        End If

                    Case "2.4.0.0", "2.5.0.0"

                        If Not autoBackupCreated Then
                            PMDB.Backup(True)
                            autoBackupCreated = True
                        End If

                        If Not PMDB.DoesFieldExist("Processes", "Favourite") Then
                            'Add new field ('Favourite') into 'Processes' table
                            sqlString = "ALTER TABLE [Processes] ADD COLUMN [Favourite] BOOLEAN NOT NULL DEFAULT 0"

                            If Not PMDB.ExecuteSQL(sqlString, False) Then
                                errorCount = errorCount + 1
                                errorMessage = errorMessage & vbCrLf & "Could not add 'Favourite' field to table 'Processes'"
                            End If

                        End If

                        sqlString = "UPDATE [Processes] SET [Favourite] = 0 WHERE [Favourite] IS NULL"

                        If Not PMDB.ExecuteSQL(sqlString, False) Then
                            errorCount = errorCount + 1
                            errorMessage = errorMessage & vbCrLf & "Could not update existing data with defaults for 'Favourite'"
                        End If

                        If errorCount > 0 Then
                            MsgBox(errorCount & " errors prevented the database from being properly updated:" & errorMessage, MsgBoxStyle.Critical)
                            PMDB.RestoreFromAutoBackup()
                            Exit Do
                        Else
                            dbChangeDatabaseVersion("2.6.0.0")
                        End If

                    ' Any stored version not listed is treated as the end of the path and
                    ' overwritten with progVersion. That includes progVersion itself and a version
                    ' newer than the program.
                    Case Else

                        'We have reached the end of upgrade path, run standard upgrade code after this select case statement

                        dbChangeDatabaseVersion(progVersion)

                End Select

            Loop

            ' This repeats the version write from Case Else. Its result decides the return value;
            ' a failure here shows only ExecuteSQL's own error message.
            If errorCount = 0 Then

                If dbChangeDatabaseVersion(progVersion) Then
                    upgradeDatabase = True
                Else
                    'Could not update database version, but we don't want to display an error to the user.
                End If
            Else
                ' End stops the process immediately. It is reached only after a step failed and
                ' its backup was restored.
                MsgBox("Database upgrade failed. Program will now exit.", MsgBoxStyle.Information)
                End
            End If

        Catch ex As Exception
            ' Any unexpected exception, including one from the backup or restore calls, also ends
            ' the program.
            MsgBox("Error upgrading database: " & ex.Message, MsgBoxStyle.Exclamation, "upgradeDatabase")
            End
        End Try

    End Function

    ''' <summary>
    ''' This writes theVersion into the single-row Database table. It inserts the row when the table
    ''' is empty and updates it otherwise. It returns False when the write fails.
    ''' </summary>
    Function dbChangeDatabaseVersion(theVersion As String) As Boolean

        Dim theData As DataSet = New DataSet
        Dim sqlString As String

        dbChangeDatabaseVersion = False

        Try
            sqlString = "SELECT * FROM [Database];"

            ' Fills the DataSet under the table name "theData", which the row count below reads.
            Call PMDB.OpenRecordSet(theData, sqlString, "theData", True)

            If theData.Tables("theData").Rows.Count = 0 Then

                ' Replace doubles any apostrophe so the value stays inside the quoted literal. The
                ' INSERT has no column list, so it relies on Database having only the Version
                ' column that upgradeDatabase creates.
                sqlString = "INSERT INTO [Database] VALUES (" & Chr(39) & Replace(theVersion, "'", "''") & Chr(39) & ");"

                dbChangeDatabaseVersion = PMDB.ExecuteSQL(sqlString, True)
            Else

                ' With no WHERE clause every row gets the new version, which keeps the table at
                ' its single row.
                sqlString = "UPDATE [Database] SET [Version] = " & Chr(39) & Replace(theVersion, "'", "''") & Chr(39) & ";"

                dbChangeDatabaseVersion = PMDB.ExecuteSQL(sqlString, True)
            End If

        Catch ex As Exception
            ' After the message the function returns False, the value it was given at the start.
            MsgBox("Error changing database version number: " & ex.Message, MsgBoxStyle.Exclamation, "dbChangeDatabaseVersion")
        End Try

    End Function

    ''' <summary>
    ''' Calls upgradeDatabase only on a mismatch and discards its result; a failed step ends the
    ''' program inside upgradeDatabase itself.
    ''' </summary>
    Sub checkDatabaseVersion()

        Dim dbVersion As String
        Dim progVersion As String

        Try
            dbVersion = dbGetVersion()
            progVersion = System.Convert.ToString(My.Application.Info.Version) 'Version details are obtained from the project properties, assembly information

            If dbVersion <> progVersion Then
                Call upgradeDatabase()
            End If
        Catch ex As Exception
            MsgBox("Error checking database version: " & ex.Message, MsgBoxStyle.Exclamation, "checkDatabaseVersion")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored version text, or "-1" when the table cannot be read, is empty or holds
    ''' more than one row. upgradeDatabase treats "-1" as its first step.
    ''' </summary>
    Function dbGetVersion() As String

        Dim theData As DataSet = New DataSet
        Dim theVersion As String = "-1"
        Dim sqlString As String

        'Return -1 if no version could be found - for legacy reasons, in case the Database itself is outdated
        Try

            sqlString = "SELECT * FROM Database;"

            Call PMDB.OpenRecordSet(theData, sqlString, "theData", False)

            If theData.Tables("theData").Rows.Count = 1 Then
                theVersion = theData.Tables("theData").Rows(0).Item(0).ToString
            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                'Something wrong here
                'Purge table
                sqlString = "DELETE FROM [Database]"
                ' Purging leaves the table empty and the function still returns "-1".
                ' upgradeDatabase then restarts at its first step, and dbChangeDatabaseVersion
                ' later inserts a single fresh row.
                Call PMDB.ExecuteSQL(sqlString, True)
            End If

        Catch ex As Exception
            'Probably doesn't exist and database not yet upgraded
        End Try

        Return theVersion

    End Function

    ''' <summary>
    ''' The month comes first, then the day, then a four-digit year, each part zero-padded and
    ''' parted by a slash whatever the culture's date separator. If formatting fails, the Date is
    ''' converted to text with the current culture's format instead.
    ''' </summary>
    Public Function SQLDate(ByVal theDate As Date) As String

        Try
            Return Format(theDate, "MM\/dd\/yyyy")

        Catch ex As Exception
            Return theDate
        End Try

    End Function

    ''' <summary>
    ''' Picks the database file in one of three ways: adopt or create the default file when no
    ''' setting is saved; offer to recreate it when the saved file is missing; or connect to the
    ''' saved file. Returns True only when a connection was attempted without an exception. A No
    ''' answer or an error leaves it False.
    ''' </summary>
    Function appConnectToDatabase() As Boolean

        Dim dbPath As String
        Dim dbFilePath As String

        appConnectToDatabase = False

        Try

            ' The file name is appended directly to properPath's result to give the default file
            ' path.
            dbPath = PMDB.properPath(gblDefaultPath)
            dbFilePath = dbPath & gblDefaultDatabaseFileName

            'See if database exists, setup default if not
            If My.Settings.Database = "" Then
                'This is the first run, default DB has not been created yet.
                If System.IO.File.Exists(dbFilePath) = True Then
                    'Setting was erased, but database exists (perhaps an issue with older settings usage was not cleaned up properly when registry was reset!)

                    'Set the database
                    My.Settings.Database = dbFilePath
                    'Save
                    My.Settings.Save()

                    ' DatabasePath is set before ConnectToDatabase in every branch, because the
                    ' connection uses that path.
                    PMDB.DatabasePath = My.Settings.Database
                    Call PMDB.ConnectToDatabase("", True)

                    appConnectToDatabase = True
                Else
                    'Database does not exist, create it

                    'Create database
                    Call PMDB.CreateDatabase(dbFilePath)

                    'Set the database
                    My.Settings.Database = dbFilePath
                    'Save
                    My.Settings.Save()

                    ' Tables are created only after connecting, and only in this branch where the
                    ' file has just been made.
                    PMDB.DatabasePath = My.Settings.Database
                    Call PMDB.ConnectToDatabase("", True)
                    'Create tables
                    Call PMDB.CreateDatabaseTables()

                    appConnectToDatabase = True
                End If

            Else
                'second or higher run...

                If System.IO.File.Exists(My.Settings.Database) = False Then

                    ' DefaultButton2 makes No the default answer. Yes recreates the file at the
                    ' default location, not at the missing saved path.
                    If MsgBox("The database '" & My.Settings.Database & "' could not be found. Do you wish to create it?" & vbCrLf & vbCrLf & "If this is your first time running the program, click yes.", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = vbYes Then

                        'Create database
                        Dim bolExisted As Boolean = System.IO.File.Exists(dbFilePath)
                        ' bolExisted is captured before CreateDatabase, so tables are created only
                        ' when the default file was absent. An existing default file is connected
                        ' as it is.
                        Call PMDB.CreateDatabase(dbFilePath)

                        'Set the database
                        My.Settings.Database = dbFilePath
                        'Save
                        My.Settings.Save()

                        PMDB.DatabasePath = My.Settings.Database
                        Call PMDB.ConnectToDatabase("", True)
                        'Create tables
                        If bolExisted = False Then Call PMDB.CreateDatabaseTables()

                        ' The saved setting now points at the default file, so later runs take the
                        ' normal branch below.
                        appConnectToDatabase = True
                    Else
                        'Don't set the database to blank. Force the user to deal with it or close the program if the database doesn't exist.
                        My.Forms.Settings.ShowDialog()
                    End If

                Else
                    ' Normal run: the saved file exists and is connected directly.
                    PMDB.DatabasePath = My.Settings.Database
                    Call PMDB.ConnectToDatabase("", True)

                    appConnectToDatabase = True
                End If

            End If

        Catch ex As Exception
            ' A failure in any branch is reported here and the function returns False.
            MsgBox("Error connecting to database: " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Order matters: gblDefaultPath must be set before appConnectToDatabase reads it, and the
    ''' version check needs a working connection. Returns True only when the connection step
    ''' reported success.
    ''' </summary>
    Function appInitialise() As Boolean

        appInitialise = False

        ' Personal is the user's documents folder. The application title is appended directly
        ' after properPath's result.
        gblDefaultPath = PMDB.properPath(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)) & My.Application.Info.Title

        'See if default storage directories need to be created, create them
        If Directory.Exists(gblDefaultPath) = False Then

            ' The folder is created only when it is missing, so that a default database file can
            ' be placed in it.
            MkDir(gblDefaultPath)

        End If

        ' checkDatabaseVersion runs only after a successful connection, and it may end the program
        ' if an upgrade fails.
        If SQLLiteShared.appConnectToDatabase() Then
            checkDatabaseVersion()
            appInitialise = True
        End If

    End Function


    ''' <summary>
    ''' Searches a late-bound list for text, ignoring case, and returns its index as a Short, or -1
    ''' when nothing matches.
    ''' </summary>
    Function listFind(ByRef ListBox As Object, sSearchText As String) As Short

        Dim i As Long = 0
        Dim z As Long = 0
        Dim iReturn As Short = -1

        ' An empty list gives z = -1, so the loop body never runs and -1 is returned.
        z = ListBox.Items.Count - 1

        For i = 0 To z
            ' The loop has no early exit, so the last match wins. Searching "b" among "a", "B",
            ' "b" returns 2.
            If LCase(ListBox.Items.Item(i)) = LCase(sSearchText) Then iReturn = i
        Next

        listFind = iReturn

    End Function

End Module
