Option Infer Off
Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Wraps a single SQLiteConnection. Callers set DatabasePath, call ConnectToDatabase, use the query
''' and schema methods, which all run on that connection, and finish with DisconnectFromDatabase.
''' Most methods signal failure through their return value and, when displayErrorMessage is True, a
''' message box, rather than by throwing.
''' </summary>
Public Class SQLLiteDatabase

    ''' <summary>
    ''' The one connection that every command built by _connectDBObjects is attached to. ExecuteSQL,
    ''' DeleteRecord, DoesFieldExist and the schema methods call ExecuteNonQuery on it, so it must
    ''' already be open for them.
    ''' </summary>
    Protected dbCon As New SQLiteConnection
    ''' <summary>
    ''' Within this class it is set only through the DatabasePath setter, which requires the file to
    ''' exist. ConnectToDatabase, Backup, RestoreFromAutoBackup, CompactDatabase and
    ''' DatabaseFileSize read it.
    ''' </summary>
    Protected varDatabasePath As String

#Region "Properties"

    Public Property DatabasePath() As String
        Get
            DatabasePath = varDatabasePath
        End Get
        Set(value As String)
            ' A missing file is rejected at assignment with an ArgumentException, and the
            ' previously stored path stays in place.
            If File.Exists(value) = True Then
                varDatabasePath = value
            Else
                Throw New ArgumentException("The database '" & value & "' cannot be found.")
            End If
        End Set
    End Property

    Public ReadOnly Property DatabaseState() As ConnectionState
        Get
            ' Reports the live state of dbCon, for example Open after a successful
            ' ConnectToDatabase and Closed after DisconnectFromDatabase.
            DatabaseState = dbCon.State
        End Get
    End Property

#End Region

#Region "Connecting DB Objects"

    ''' <summary>
    ''' Builds a fresh command bound to dbCon and, on request, a data adapter. Both parameters are
    ''' untyped ByRef Objects, so the new objects land in the callers' late-bound locals. Any
    ''' exception here is swallowed, and the caller's variable keeps the value it had before the
    ''' call.
    ''' </summary>
    Protected Sub _connectDBObjects(ByRef objCommand,
                          Optional ByRef objAdapter = Nothing)
        Try
            objCommand = New SQLiteCommand
            ' An adapter is created only when the caller passes something other than Nothing. The
            ' query methods pass a local holding -1, while ExecuteSQL and the schema methods omit
            ' the argument and get no adapter.
            If Not objAdapter Is Nothing Then objAdapter = New SQLiteDataAdapter
            objCommand.Connection = dbCon
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Executing SQL"

    ''' <summary>
    ''' Runs a statement that returns no rows and returns True only if ExecuteNonQuery completed.
    ''' The SQL text goes to the command unchanged, so quoting any values inside it is up to the
    ''' caller (see sqlString).
    ''' </summary>
    Public Function ExecuteSQL(ByVal strSQL As String, Optional displayErrorMessage As Boolean = True) As Boolean

        ' With Option Infer Off this local is typed Object, so commandText and executeNonQuery are
        ' resolved at run time against the SQLiteCommand that _connectDBObjects stores here.
        Dim adoCommand = -1
        ExecuteSQL = False

        Call _connectDBObjects(adoCommand)
        Try
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            ExecuteSQL = True
        Catch ex As Exception
            If displayErrorMessage = True Then
                MsgBox("An error occurred executing the following SQL:" & vbNewLine & vbNewLine & strSQL & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            adoCommand = Nothing
        End Try

    End Function

#End Region

#Region "Opening Dataset / RecordSet"

    ''' <summary>
    ''' Fills the caller's existing DataSet with the query result under the table name
    ''' theDataSetName (default theData), where the caller then reads the rows. If a table with that
    ''' name is already in the DataSet, the rows are added to it rather than replacing it.
    ''' </summary>
    Public Function OpenRecordSet(ByRef theDataSet As DataSet, ByVal strSQL As String, Optional theDataSetName As String = "theData",
                                  Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        ' Because this holds a non-Nothing value, _connectDBObjects creates an adapter into it;
        ' leaving it Nothing would skip the adapter and the SelectCommand assignment would fail.
        Dim adoAdapter = -1

        Call _connectDBObjects(adoCommand, adoAdapter)
        Try
            OpenRecordSet = False
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            ' DbDataAdapter.Fill opens a closed connection for the duration of the call and closes
            ' it again afterwards, so the Fill-based methods also run without ConnectToDatabase,
            ' unlike the ExecuteNonQuery-based ones.
            adoAdapter.Fill(theDataSet, theDataSetName)

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
            OpenRecordSet = True
        Catch ex As ArgumentNullException 'no primary key in table, ignore beginedit error
            ' An ArgumentNullException ends here with False and never shows a message box, even
            ' when displayErrorMessage is True.
            adoAdapter = Nothing
            adoCommand = Nothing
        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred loading data using the following SQL:" & vbNewLine & vbNewLine & strSQL & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            GC.Collect()
        End Try

    End Function

#End Region

#Region "Disconnecting From Database"

    ''' <summary>
    ''' Closes dbCon. Closing an already closed connection does not raise, so repeated calls still
    ''' return True. The ExecuteNonQuery-based methods need ConnectToDatabase again afterwards.
    ''' </summary>
    Public Function DisconnectFromDatabase(Optional displayErrorMessage As Boolean = True) As Boolean

        Try
            DisconnectFromDatabase = False
            dbCon.Close()
            DisconnectFromDatabase = True
        Catch ex As Exception
            If displayErrorMessage = True Then
                MsgBox("An error occurred disconnecting from the database:" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Connecting to Database"

    ''' <summary>
    ''' Builds a connection string from varDatabasePath and opens dbCon, returning True only when
    ''' the connection reports Open afterwards.
    ''' </summary>
    Public Function ConnectToDatabase(Optional strPassword As String = "",
                                      Optional displayErrorMessage As Boolean = True) As Boolean

        Dim strConnection As String

        Try
            ConnectToDatabase = False

            ' The file is checked again here because varDatabasePath may never have been set
            ' (File.Exists returns False for Nothing) or the file may have gone since. The
            ' ApplicationException is caught below and shown like any other connection failure.
            If File.Exists(varDatabasePath) = False Then Throw New ApplicationException("The database '" & varDatabasePath & "' cannot be found.")

            ' The Password key is added only for a non-empty password, so the default call opens
            ' the file without one.
            If strPassword = "" Then
                strConnection = "Data Source =" & varDatabasePath & "; Persist Security Info =False;"
            Else
                strConnection = "Data Source =" & varDatabasePath & "; Persist Security Info =False; Password =" & strPassword & ";"
            End If

            dbCon.ConnectionString = strConnection
            dbCon.Open()

            If dbCon.State = ConnectionState.Open Then ConnectToDatabase = True
        Catch ex As Exception
            If displayErrorMessage = True Then
                MsgBox("An error occurred connecting to the database:" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Deleting Record"

    ''' <summary>
    ''' Deletes the rows whose key equals theRecordID. For Orders, ID and 5 the SQL is DELETE FROM
    ''' [Orders] WHERE [Orders].[ID]=5, with names bracketed and the Integer unquoted. The result is
    ''' True even when no row matched, because only the success of ExecuteNonQuery is checked.
    ''' </summary>
    Public Function DeleteRecord(ByVal theTableName As String, ByVal thePKFieldName As String, ByVal theRecordID As Integer,
                                 Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            DeleteRecord = False
            strSQL = "DELETE FROM [" & theTableName & "] WHERE [" & theTableName & "].[" & thePKFieldName & "]=" & theRecordID
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            adoCommand = Nothing
            DeleteRecord = True
        Catch ex As Exception
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred deleting the record '" & theRecordID.ToString & "' from '" & theTableName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Finding Last Primary Key"

    ''' <summary>
    ''' Returns the largest value in the key column, 0 for an empty table and -1 on any error. For
    ''' keys 1, 2 and 7 the query yields one row with MaxOfPK = 7. For an empty table MAX still
    ''' yields one row holding NULL, which the IsDBNull test turns into 0.
    ''' </summary>
    Public Function GetLastPrimaryKeyValue(ByVal theTableName As String, ByVal thePKFieldName As String,
                                           Optional displayErrorMessage As Boolean = True) As Integer

        Dim strSQL As String
        Dim theData As New DataSet
        Dim adoCommand = -1
        Dim adoAdapter = -1

        Call _connectDBObjects(adoCommand, adoAdapter)
        Try
            ' Set inside the Try, so every failure after this point returns -1.
            GetLastPrimaryKeyValue = -1
            strSQL = "SELECT Max([" & theTableName & "].[" & thePKFieldName & "]) AS MaxOfPK FROM [" & theTableName & "]"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            If IsDBNull(theData.Tables("theData").Rows(0)("MaxOfPK")) = True Then
                GetLastPrimaryKeyValue = 0
            Else
                ' The value is converted implicitly to the Integer return type. A non-numeric
                ' maximum or one outside Integer range raises, lands in the Catch and leaves -1.
                GetLastPrimaryKeyValue = theData.Tables("theData").Rows(0)("MaxOfPK")
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred retreiving the last ID from '" & theTableName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            GC.Collect()
        End Try

    End Function

#End Region

#Region "Loading Data into Combo Boxes"

    ''' <summary>
    ''' Replaces the items of the control passed in with column 0 of each result row. The parameter
    ''' is Object, so any control with late-bound Items.Clear, Items.Add and Name members works.
    ''' Returns True on success and the default False otherwise.
    ''' </summary>
    Public Function LoadDataIntoList(ByRef theListOrComboBox As Object,
                                     ByVal strSQL As String,
                                     Optional displayErrorMessage As Boolean = True) As Boolean

        Dim theData As New DataSet
        Dim adoCommand = -1
        Dim adoAdapter = -1
        Dim i As Long

        Call _connectDBObjects(adoCommand, adoAdapter)
        Try
            'Run the SQL statement and populate the recordset
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            'Clear combo box
            theListOrComboBox.Items.Clear()

            'Loop through recordset adding each record to the combo box
            For i = 0 To theData.Tables("theData").Rows.Count - 1
                ' Only the first selected column is added, so the display column must come first
                ' in the SELECT. The list is cleared only after Fill succeeds, so a failing query
                ' leaves the previous items in place.
                theListOrComboBox.Items.Add(theData.Tables("theData").Rows(i)(0))
            Next

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
            LoadDataIntoList = True

        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred loading combo box '" & theListOrComboBox.Name & "' with data from the following SQL statement:" & vbNewLine & vbNewLine & strSQL & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Load Data into Listview"

    ''' <summary>
    ''' Loads a query result into a ListView: column 0 becomes each item's text and the later
    ''' columns become its subitems. Headers can be rebuilt from the result's column names and
    ''' auto-sized. Returns the number of items added, and 0 for an empty result or when the load
    ''' fails before the items are added.
    ''' </summary>
    Public Function LoadDataIntoListView(ByRef theListView As ListView, ByVal strSQL As String _
                                         , Optional generateHeaders As Boolean = True _
                                         , Optional autoSizeColumns As Boolean = True _
                                         , Optional displayErrorMessage As Boolean = True _
                                         , Optional ByRef lngListviewMaxItemsToDisplay As Long = -1) As Long

        Dim i As Long, k As Short
        Dim theData As New DataSet
        Dim theRowCount As Long
        Dim strDataType As String
        Dim theCol As ColumnHeader
        Dim adoCommand = -1
        Dim adoAdapter = -1

        Call _connectDBObjects(adoCommand, adoAdapter)
        Try
            'Run the SQL statement and populate the recordset

            LoadDataIntoListView = 0

            adoCommand.CommandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            'Start building the listview
            theListView.BeginUpdate()

            'Clear list view
            theListView.Items.Clear()

            If generateHeaders = True Then

                'Clear headers
                theListView.Columns.Clear()

                ' Each header uses the DataColumn's string form, which is its column name, so an
                ' alias such as AS [Customer Name] sets the heading text.
                For k = 0 To theData.Tables("theData").Columns.Count - 1
                    theCol = New ColumnHeader
                    theCol.Text = Convert.ToString(theData.Tables("theData").Columns.Item(k))
                    theListView.Columns.Add(theCol)
                Next
                theCol = Nothing

            End If

            'list view will display everything or the maximum set by lngListviewMaxItemsToDisplay
            If lngListviewMaxItemsToDisplay = -1 Then
                ' theRowCount is the last index to load, not a count. With -1 every row loads;
                ' otherwise it is the smaller of the row count and the limit, less one. Ten rows
                ' with a limit of 4 give 3 (items 0 to 3), and three rows with a limit of 4 give
                ' 2. An empty result gives -1, which makes a zero-length array and skips the loop.
                theRowCount = theData.Tables("theData").Rows.Count - 1
            Else
                If theData.Tables("theData").Rows.Count < lngListviewMaxItemsToDisplay Then
                    theRowCount = theData.Tables("theData").Rows.Count - 1
                Else
                    ' A limit of 0 also gives -1 here, so nothing is shown.
                    theRowCount = lngListviewMaxItemsToDisplay - 1
                End If
            End If

            'Create array for records to be dropped in to speed up process
            Dim theRecords(theRowCount) As ListViewItem

            'Loop through recordset adding each record to the listview
            For i = 0 To theRowCount

                theRecords(i) = New ListViewItem

                'Add Item
                If IsDBNull(theData.Tables("theData").Rows(i)(0)) Then
                    theRecords(i).Text = ""
                Else
                    'Get Datatype
                    strDataType = theData.Tables("theData").Columns(0).DataType.ToString
                    Select Case strDataType
                        Case "System.DateTime"
                            ' Dates are shown day first, then month and year, with a 12-hour clock
                            ' and an AM/PM marker.
                            theRecords(i).Text = Format(theData.Tables("theData").Rows(i)(0), "dd/MM/yyyy hh:mm:ss tt")
                        Case "System.Double", "System.Decimal"
                            ' Floating and decimal values are rounded to whole numbers with
                            ' thousands grouping, so 1234.56 becomes 1,235. Integer columns fall
                            ' to Case Else and show without grouping, so 1234 stays 1234.
                            theRecords(i).Text = Format(theData.Tables("theData").Rows(i)(0), "##,##0")
                        Case Else
                            theRecords(i).Text = theData.Tables("theData").Rows(i).Item(0).ToString
                    End Select
                End If
                ' Every item uses image 0 of whatever image list the ListView has.
                theRecords(i).ImageIndex = 0

                'Add Subitems
                For k = 1 To theData.Tables("theData").Columns.Count - 1
                    ' NULL subitems are still added, as empty text, so each later column stays
                    ' under its own header.
                    If IsDBNull(theData.Tables("theData").Rows(i)(k)) = True Then
                        theRecords(i).SubItems.Add("")
                    Else
                        'Get Datatype
                        strDataType = theData.Tables("theData").Columns(k).DataType.ToString
                        Select Case strDataType
                            Case "System.DateTime"
                                theRecords(i).SubItems.Add(Format(theData.Tables("theData").Rows(i).Item(k), "dd/MM/yyyy hh:mm:ss tt"))
                            Case "System.Double", "System.Decimal"
                                theRecords(i).SubItems.Add(Format(theData.Tables("theData").Rows(i).Item(k), "##,##0"))
                            Case Else
                                theRecords(i).SubItems.Add(theData.Tables("theData").Rows(i).Item(k).ToString)
                        End Select
                    End If
                Next

            Next

            'Plug the array into the listview
            theListView.Items.AddRange(theRecords.ToArray)

            ' After the loop i is one past the last index, so it equals the number of items added:
            ' 4 when theRowCount is 3. For an empty result the loop body never runs and i stays 0.
            LoadDataIntoListView = i

            'autosize columns
            If autoSizeColumns = True Then
                For Each theItem As ColumnHeader In theListView.Columns
                    ' A width of -2 makes the ListView size each column automatically, taking its
                    ' header text into account.
                    theItem.Width = -2
                Next
            End If

        Catch ex As Exception
            If displayErrorMessage = True Then
                MsgBox("An error occurred loading listview '" & theListView.Name & "' with data from the following SQL statement:" & vbNewLine & vbNewLine & strSQL & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
            ' This runs whatever the outcome, and EndUpdate below lets the control resume painting
            ' even after an error.
            theData.Dispose()

            'Show listview now we are finished with it
            theListView.EndUpdate()
        End Try

    End Function

#End Region

#Region "Check Record Exists"

    ''' <summary>
    ''' Returns True only when exactly one row has theFieldValue in theFieldName. No match and
    ''' several matches both return False, and several matches also raise a message. The value sits
    ''' inside single quotes, so a value such as O'Brien ends the literal early and fails into the
    ''' Catch unless it first went through sqlString.
    ''' </summary>
    Public Function DoesRecordExist(ByVal theTableName As String, ByVal theFieldName As String, ByVal theFieldValue As String,
                                    Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim adoAdapter = -1
        Dim theData As New DataSet
        Dim strSQL As String

        Call _connectDBObjects(adoCommand, adoAdapter)
        DoesRecordExist = False

        Try
            ' For Users, Name and Ann this builds SELECT [Name] FROM [Users] WHERE
            ' ((([Users].[Name])='Ann')).
            strSQL = "SELECT [" & theFieldName & "] FROM [" & theTableName & "] WHERE ((([" & theTableName & "].[" & theFieldName & "])='" & theFieldValue & "'))"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            If theData.Tables("theData").Rows.Count = 1 Then
                DoesRecordExist = True
            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                If displayErrorMessage = True Then
                    MsgBox("Error checking for existence of record with string '" & theFieldValue & "' (returned more than 1 record)", MsgBoxStyle.Exclamation)
                End If
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("Error checking for existence of record with string '" & theFieldValue & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Checking if record is null"

    ''' <summary>
    ''' Returns False only when exactly one row matches and its field is not NULL. The result starts
    ''' as True, so no matching row, several rows or any error also give True.
    ''' </summary>
    Public Function IsRecordNull(ByVal theTableName As String, ByVal thePKFieldName As String, ByVal theRecordID As Integer, ByVal theFieldNameToCheck As String,
                                    Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim adoAdapter = -1
        Dim theData As New DataSet
        Dim strSQL As String

        Call _connectDBObjects(adoCommand, adoAdapter)
        IsRecordNull = True
        Try
            ' For Orders, ID, 5 and ShippedOn this builds SELECT [ShippedOn] FROM [Orders] WHERE
            ' ((([Orders].[ID])=5)).
            strSQL = "SELECT [" & theFieldNameToCheck & "] FROM [" & theTableName & "] WHERE ((([" & theTableName & "].[" & thePKFieldName & "])=" & theRecordID & "))"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            'Return Boolean
            If theData.Tables("theData").Rows.Count = 1 Then
                If IsDBNull(theData.Tables("theData").Rows(0)(theFieldNameToCheck)) = True Then
                    IsRecordNull = True
                Else
                    IsRecordNull = False
                End If
            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                If displayErrorMessage = True Then
                    MsgBox("Error checking for null in '" & theFieldNameToCheck & "' from ID '" & thePKFieldName & "' (returned more than 1 record)", MsgBoxStyle.Exclamation)
                End If
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing

        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("Error checking for null in '" & theFieldNameToCheck & "' from ID '" & thePKFieldName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Getting Boolean from Input ID"

    ''' <summary>
    ''' Reads one field of the row whose key equals theRecordID as a Boolean. With no row, several
    ''' rows or an error, the function's default False is returned, so False alone does not separate
    ''' a stored false from a failed lookup.
    ''' </summary>
    Public Function GetRecordBooleanFromID(ByVal theTableName As String, ByVal thePKFieldName As String, ByVal theRecordID As Integer, ByVal theReturnFieldName As String,
                                    Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim adoAdapter = -1
        Dim theData As New DataSet
        Dim strSQL As String

        Call _connectDBObjects(adoCommand, adoAdapter)
        Try
            strSQL = "SELECT [" & theReturnFieldName & "] FROM [" & theTableName & "] WHERE ((([" & theTableName & "].[" & thePKFieldName & "])=" & theRecordID & "))"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            'Return Boolean
            If theData.Tables("theData").Rows.Count = 1 Then
                ' CType converts a numeric value to False for 0 and True for anything else. A NULL
                ' cannot be converted, so it ends in the Catch and the result is False.
                GetRecordBooleanFromID = CType(theData.Tables("theData").Rows(0)(theReturnFieldName), Boolean)
            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                If displayErrorMessage = True Then
                    MsgBox("Error getting boolean '" & theReturnFieldName & "' from ID '" & thePKFieldName & "' (returned more than 1 record)", MsgBoxStyle.Exclamation)
                End If
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing

        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("Error getting boolean '" & theReturnFieldName & "' from ID '" & thePKFieldName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            GC.Collect()
        End Try

    End Function

#End Region

#Region "Getting string From Input String"

    ''' <summary>
    ''' Finds the row whose text field equals theStringToSearchFor and returns another field from it
    ''' as text. The sentinel "-1" means no row, several rows or an error, while a NULL field comes
    ''' back as an empty string via DBNull's ToString.
    ''' </summary>
    Public Function GetRecordStringFromString(ByVal theTableName As String, ByVal theStringToSearchForFieldName As String, ByVal theStringToSearchFor As String, ByVal theReturnFieldName As String,
                                              Optional displayErrorMessage As Boolean = True) As String

        Dim adoCommand = -1
        Dim adoAdapter = -1
        Dim theData As New DataSet
        Dim strSQL As String

        Call _connectDBObjects(adoCommand, adoAdapter)
        ' Set before the Try, so it survives every failure path.
        GetRecordStringFromString = "-1"

        Try
            strSQL = "SELECT [" & theReturnFieldName & "] FROM [" & theTableName & "] WHERE ((([" & theTableName & "].[" & theStringToSearchForFieldName & "])='" & theStringToSearchFor & "'))"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            If theData.Tables("theData").Rows.Count = 1 Then
                GetRecordStringFromString = theData.Tables("theData").Rows(0)(theReturnFieldName).ToString
            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                If displayErrorMessage = True Then
                    MsgBox("Error getting string '" & theReturnFieldName & "' from ID '" & theStringToSearchForFieldName & "' (returned more than 1 record)", MsgBoxStyle.Exclamation)
                End If
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("Error getting string '" & theReturnFieldName & "' from string '" & theStringToSearchForFieldName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            GC.Collect()
        End Try

    End Function

#End Region

#Region "Getting String From Input ID"

    ''' <summary>
    ''' Follows the same return contract as GetRecordStringFromString, but the match is on an
    ''' Integer key written unquoted into the WHERE clause.
    ''' </summary>
    Public Function GetRecordStringFromID(ByVal theTableName As String, ByVal thePKFieldName As String, ByVal theRecordID As Integer, ByVal theReturnFieldName As String,
                                    Optional displayErrorMessage As Boolean = True) As String

        Dim adoCommand = -1
        Dim adoAdapter = -1
        Dim theData As New DataSet
        Dim strSQL As String

        Call _connectDBObjects(adoCommand, adoAdapter)
        GetRecordStringFromID = "-1"

        Try
            strSQL = "SELECT [" & theReturnFieldName & "] FROM [" & theTableName & "] WHERE ((([" & theTableName & "].[" & thePKFieldName & "])=" & theRecordID & "))"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            If theData.Tables("theData").Rows.Count = 1 Then
                GetRecordStringFromID = theData.Tables("theData").Rows(0)(theReturnFieldName).ToString

            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                If displayErrorMessage = True Then
                    MsgBox("Error getting string '" & theReturnFieldName & "' from ID '" & thePKFieldName & "' (returned more than 1 record)", MsgBoxStyle.Exclamation)
                End If
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing
        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("Error getting string '" & theReturnFieldName & "' from ID '" & thePKFieldName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            GC.Collect()
        End Try

    End Function

#End Region

#Region "Getting ID from Input String"

    ''' <summary>
    ''' Returns the key of the single row whose text field equals theSearchString, or -1 for no
    ''' match, several matches or an error. Unlike the other lookups, the WHERE field is not
    ''' prefixed with the table name, while the selected key column is.
    ''' </summary>
    Public Function GetRecordIDFromString(ByVal theTableName As String, ByVal theSearchStringFieldName As String, ByVal theSearchString As String, ByVal thePKFieldName As String,
                                           Optional displayErrorMessage As Boolean = True) As Integer

        Dim strSQL As String
        Dim theData As New DataSet
        Dim adoCommand = -1
        Dim adoAdapter = -1

        Call _connectDBObjects(adoCommand, adoAdapter)
        GetRecordIDFromString = -1
        Try

            strSQL = "SELECT [" & theTableName & "].[" & thePKFieldName & "] FROM [" & theTableName & "] WHERE ((([" & theSearchStringFieldName & "])='" & theSearchString & "'))"
            adoCommand.commandText = strSQL
            adoAdapter.SelectCommand = adoCommand
            adoAdapter.Fill(theData, "theData")

            If theData.Tables("theData").Rows.Count = 1 Then
                ' The key value is narrowed implicitly to the Integer return type; a value outside
                ' Integer range ends in the Catch with -1.
                GetRecordIDFromString = theData.Tables("theData").Rows(0)(thePKFieldName)
            ElseIf theData.Tables("theData").Rows.Count > 1 Then
                If displayErrorMessage = True Then
                    MsgBox("Error getting ID '" & thePKFieldName & "' from string '" & theSearchStringFieldName & "' (returned more than 1 record)", MsgBoxStyle.Exclamation)
                End If
            End If

            'Clean up
            adoAdapter = Nothing
            adoCommand = Nothing

        Catch ex As Exception
            adoAdapter = Nothing
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("Error getting ID '" & thePKFieldName & "' from string '" & theSearchStringFieldName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Finally
            GC.Collect()
        End Try

    End Function

#End Region

#Region "Editing Field Data Type"

    ''' <summary>
    ''' Changes a column's declared type by rebuilding it as one unit: the four statements either
    ''' commit together or are undone by the rollback in the Catch. For Price and REAL it adds
    ''' Price_new REAL, copies Price into it, drops Price and renames Price_new to Price. Because
    ''' ADD COLUMN appends, the rebuilt column ends up last in the table's column order.
    ''' </summary>
    Public Function EditFieldDataType(ByVal theTableName As String, ByVal theFieldName As String, ByVal theNewDataType As String,
                                      Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim adoTransaction As SQLiteTransaction = Nothing
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            EditFieldDataType = False
            ' SQLite cannot alter a column, so the data is copied into a new column of the new type
            ' that then takes the old one's place, in one transaction.
            strSQL = "ALTER TABLE [" & theTableName & "] ADD COLUMN [" & theFieldName & "_new] " & theNewDataType & "; " &
                     "UPDATE [" & theTableName & "] SET [" & theFieldName & "_new] = [" & theFieldName & "]; " &
                     "ALTER TABLE [" & theTableName & "] DROP COLUMN [" & theFieldName & "]; " &
                     "ALTER TABLE [" & theTableName & "] RENAME COLUMN [" & theFieldName & "_new] TO [" & theFieldName & "]"
            ' The transaction is attached to the command before it runs, so each
            ' semicolon-separated statement in the text executes within it.
            adoTransaction = dbCon.BeginTransaction()
            adoCommand.Transaction = adoTransaction
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            adoTransaction.Commit()
            EditFieldDataType = True
            adoCommand = Nothing
        Catch ex As Exception
            ' adoTransaction is still Nothing if BeginTransaction itself failed, for example on a
            ' closed connection, and then there is nothing to roll back.
            If adoTransaction IsNot Nothing Then adoTransaction.Rollback()
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred altering the field datatype for '" & theFieldName & "' to '" & theNewDataType & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Delete Field"

    ''' <summary>
    ''' Drops the named column, returning True when the statement succeeds and False, with an
    ''' optional message, otherwise.
    ''' </summary>
    Public Function DeleteField(ByVal theTableName As String, ByVal theFieldName As String,
                                Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            DeleteField = False
            strSQL = "ALTER TABLE [" & theTableName & "] DROP [" & theFieldName & "]"
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            DeleteField = True
            adoCommand = Nothing
        Catch ex As Exception
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred deleting the field '" & theFieldName & "' from '" & theTableName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Add Field"

    ''' <summary>
    ''' Appends a column of the given type. With primaryKey True it also creates a unique index
    ''' named Table_Field, for example [Orders_Code] for field Code on Orders.
    ''' </summary>
    Public Function AddField(ByVal theTableName As String, ByVal theFieldName As String, ByVal theDataType As String, Optional primaryKey As Boolean = False,
                             Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            AddField = False

            If primaryKey = False Then
                strSQL = "ALTER TABLE [" & theTableName & "] ADD [" & theFieldName & "] " & theDataType & ""
            Else
                ' SQLite cannot add a primary key or unique column to a table, so a unique index
                ' keeps the new field's values unique.
                strSQL = "ALTER TABLE [" & theTableName & "] ADD [" & theFieldName & "] " & theDataType & "; " &
                         "CREATE UNIQUE INDEX [" & theTableName & "_" & theFieldName & "] ON [" & theTableName & "] ([" & theFieldName & "])"
            End If

            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()

            AddField = True
            adoCommand = Nothing
        Catch ex As Exception
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred adding the field '" & theFieldName & "' to '" & theTableName & "':" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Delete Table"

    ''' <summary>
    ''' Drops the table with all its rows, returning False with an optional message when the table
    ''' does not exist or the statement fails.
    ''' </summary>
    Public Function DeleteTable(ByVal theTableName As String,
                                Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            DeleteTable = False
            strSQL = "DROP TABLE [" & theTableName & "]"
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            DeleteTable = True
            adoCommand = Nothing
        Catch ex As Exception
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred deleting the table '" & theTableName & ":" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Adding Table"

    ''' <summary>
    ''' Creates an empty table whose only column is ID. Declared INTEGER PRIMARY KEY, ID is SQLite's
    ''' rowid alias, so inserting a row without an ID assigns the next number.
    ''' </summary>
    Public Function AddTable(ByVal theTableName As String,
                                Optional displayErrorMessage As Boolean = True) As Boolean

        Dim adoCommand = -1
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            AddTable = False
            ' SQLite needs at least one column: the ID primary key that every table here has.
            strSQL = "CREATE TABLE [" & theTableName & "] ([ID] INTEGER PRIMARY KEY)"
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            AddTable = True
            adoCommand = Nothing
        Catch ex As Exception
            adoCommand = Nothing
            If displayErrorMessage = True Then
                MsgBox("An error occurred adding the table '" & theTableName & ":" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "Check Field Exists"

    ''' <summary>
    ''' Tests for a column by running a SELECT of it and treating any error as absence: an unknown
    ''' table or column makes the statement fail, and the Catch returns False. There is no message
    ''' option, and a closed connection also reads as a missing field, since ExecuteNonQuery needs
    ''' an open one.
    ''' </summary>
    Public Function DoesFieldExist(ByVal theTableName As String, ByVal theFieldName As String) As Boolean

        Dim adoCommand = -1
        Dim strSQL As String

        Call _connectDBObjects(adoCommand)
        Try
            DoesFieldExist = False
            strSQL = "SELECT " & theFieldName & " FROM " & theTableName & ""
            adoCommand.commandText = strSQL
            adoCommand.executeNonQuery()
            DoesFieldExist = True
            adoCommand = Nothing
        Catch ex As Exception
            adoCommand = Nothing
            DoesFieldExist = False
        End Try

    End Function

#End Region

#Region "Compact and Repair Database for SQLite"

    ''' <summary>
    ''' Runs SQLite VACUUM through ExecuteSQL, which rebuilds the database file, and shows the file
    ''' size before and after. Returns True only when both the VACUUM and the size readings
    ''' succeeded.
    ''' </summary>
    Public Function CompactDatabase(Optional displayMessageBoxes As Boolean = True) As Boolean

        CompactDatabase = False

        Try
            ' FileLen returns a Long, which is converted implicitly to the String that
            ' convertBytes takes. A missing file makes FileLen raise, and the Catch reports it.
            Dim SizeBefore As String = convertBytes(FileLen(varDatabasePath))
            ' ExecuteSQL reports a failed VACUUM itself.
            If Not ExecuteSQL("VACUUM", displayMessageBoxes) Then Exit Function
            Dim SizeAfter As String = convertBytes(FileLen(varDatabasePath))
            If displayMessageBoxes Then MsgBox("Database successfully vacuumed." & vbNewLine & vbNewLine & "Original Size: " & SizeBefore & vbNewLine & "New Size: " & SizeAfter, MsgBoxStyle.Information)
            CompactDatabase = True
        Catch ex As Exception
            If displayMessageBoxes Then MsgBox("Error compacting and repairing database: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

#End Region

#Region "Restore from Auto-Backup"

    ''' <summary>
    ''' Replaces the live database file with the Auto-Backup copy that Backup(True) writes. The
    ''' current file is first saved beside it as the Restore Backup copy so it can be recovered. The
    ''' connection is closed and not reopened, so ConnectToDatabase must be called before the
    ''' ExecuteNonQuery-based methods are used again.
    ''' </summary>
    Public Sub RestoreFromAutoBackup()

        Try
            Dim AutoBackupDBPath As String = IO.Path.GetDirectoryName(varDatabasePath) & "\" & My.Application.Info.ProductName & " Database Auto-Backup.db"
            Dim RestoreDBPath As String = Path.GetDirectoryName(varDatabasePath) & "\" & My.Application.Info.ProductName & " Database Restore Backup.db"

            If IO.File.Exists(AutoBackupDBPath) Then
                ' File.Copy without an overwrite argument raises when the target exists, so the
                ' previous restore copy is deleted first.
                If IO.File.Exists(RestoreDBPath) Then Kill(RestoreDBPath)
                IO.File.Copy(varDatabasePath, RestoreDBPath)
                ' Closes the connection before the live file is deleted and overwritten.
                ' DisconnectFromDatabase shows its own message if closing fails.
                DisconnectFromDatabase()
                Kill(varDatabasePath)
                IO.File.Copy(AutoBackupDBPath, varDatabasePath)
            Else
                MsgBox("Database backup could not be located. Restore failed.", MsgBoxStyle.Exclamation, "dbRestoreFromAutoBackup")
            End If
        Catch ex As Exception
            MsgBox("Error restoring database: " & ex.Message, MsgBoxStyle.Exclamation, "dbRestoreFromAutoBackup")
        End Try

    End Sub

#End Region

#Region "Backup Database"

    ''' <summary>
    ''' Copies the database file either to a path the user picks or, when bolAutomatic is True,
    ''' without any dialog to the fixed Auto-Backup file that RestoreFromAutoBackup reads. The
    ''' suggested manual name ends with the current date in yyyy-MM-dd form.
    ''' </summary>
    Public Sub Backup(Optional ByVal bolAutomatic As Boolean = False)

        Dim dlg As New SaveFileDialog

        Try
            Dim BackupFile As String

            If bolAutomatic = False Then
                dlg.Title = "Select backup location"
                dlg.FileName = Path.GetDirectoryName(varDatabasePath) & "\" & My.Application.Info.ProductName & " Database Backup For " & Format(Now, "yyyy-MM-dd") & ".db"
                dlg.Filter = "Database|*.db"
                ' Cancelling the dialog ends the Sub without copying or showing a message.
                If Not dlg.ShowDialog = DialogResult.OK Then Exit Sub
                BackupFile = dlg.FileName
            Else
                BackupFile = Path.GetDirectoryName(varDatabasePath) & "\" & My.Application.Info.ProductName & " Database Auto-Backup.db"
            End If

            ' The target is deleted first because File.Copy without overwrite raises if it exists,
            ' which also means each automatic backup replaces the one before it.
            If IO.File.Exists(BackupFile) Then Kill(BackupFile)
            IO.File.Copy(varDatabasePath, BackupFile)
            If bolAutomatic = False Then MsgBox("Backup completed successfully.", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Error backing up database: " & ex.Message, MsgBoxStyle.Exclamation, "dbBackup")
        End Try

    End Sub

#End Region

#Region "Database File Size"

    ''' <summary>
    ''' Returns the file length in bytes. It returns -1 when the file cannot be read or its length
    ''' does not fit in an Integer, since the Long from FileLen is narrowed implicitly.
    ''' </summary>
    Public Function DatabaseFileSize() As Integer

        Try
            DatabaseFileSize = FileLen(varDatabasePath)
        Catch ex As Exception
            DatabaseFileSize = -1
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a single-quoted SQL literal: O'Brien
    ''' becomes O''Brien, which SQLite reads back as O'Brien. DoesRecordExist,
    ''' GetRecordStringFromString and GetRecordIDFromString build such literals but do not call this
    ''' themselves.
    ''' </summary>
    Public Function sqlString(strString As String) As String

        sqlString = Replace(strString, "'", "''")

    End Function

#Region "Convert Bytes to Formatted"

    ''' <summary>
    ''' Formats a byte count in the largest unit it strictly exceeds, rounded to two decimals. For
    ''' example, 1536 gives 1.5 kb, 1024 gives 1024 bytes, and 1048576 gives 1024 kb because the
    ''' tests use &gt;. The String input is compared and divided through implicit numeric
    ''' conversion, so non-numeric text raises and yields Unknown.
    ''' </summary>
    Public Function convertBytes(theBytes As String) As String

        Try
            convertBytes = theBytes
            If theBytes > 1073741824 Then
                convertBytes = Math.Round(theBytes / 1073741824, 2) & " gb"
            ElseIf theBytes > 1048576 Then
                convertBytes = Math.Round(theBytes / 1048576, 2) & " mb"
            ElseIf theBytes > 1024 Then
                convertBytes = Math.Round(theBytes / 1024, 2) & " kb"
            Else
                convertBytes = theBytes & " bytes"
            End If
        Catch ex As Exception
            convertBytes = "Unknown"
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Makes sure the path ends with a backslash: C:\Data becomes C:\Data\, and C:\Data\ is
    ''' returned unchanged. Mid starting at Len(thePath) reads the last character, and an empty path
    ''' gives a start of 0, which Mid rejects with an ArgumentException.
    ''' </summary>
    Public Function properPath(thePath As String) As String

        If Mid(thePath, Len(thePath)) = "\" Then
            properPath = thePath
        Else
            properPath = thePath & "\"
        End If

    End Function

End Class
