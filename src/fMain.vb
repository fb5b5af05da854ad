Option Explicit On
Imports System.Net.Sockets
Imports System.Diagnostics
Imports System.Reflection

''' <summary>
''' Orders ListViewItems by the text of one column, in the direction given to the constructor.
''' </summary>
Class ListViewItemComparer
    Implements IComparer

    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder

    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

        Dim label_x As String
        ' A row with too few subitems compares as an empty string instead of throwing.
        If item_x.SubItems.Count <= m_ColumnNumber Then label_x = "" Else label_x = item_x.SubItems(m_ColumnNumber).Text
        Dim label_y As String
        If item_y.SubItems.Count <= m_ColumnNumber Then label_y = "" Else label_y = item_y.SubItems(m_ColumnNumber).Text

        If m_SortOrder = SortOrder.Ascending Then
            ' Two numbers compare by value, so "9" sorts before "10", which a string comparison
            ' would reverse; two dates compare as DateTime, and any other pair falls back to
            ' String.Compare.
            If IsNumeric(label_x) And IsNumeric(label_y) Then
                Return Val(label_x).CompareTo(Val(label_y))
            ElseIf (IsDate(label_x) And IsDate(label_y)) Then
                Return DateTime.Parse(label_x).CompareTo(DateTime.Parse(label_y))
            Else
                Return String.Compare(label_x, label_y)
            End If
        Else
            ' Descending order swaps the operands rather than negating the result.
            If IsNumeric(label_x) And IsNumeric(label_y) Then
                Return Val(label_y).CompareTo(Val(label_x))
            ElseIf (IsDate(label_x) And IsDate(label_y)) Then
                Return DateTime.Parse(label_y).CompareTo(DateTime.Parse(label_x))
            Else
                Return String.Compare(label_y, label_x)
            End If
        End If
    End Function
End Class

Module NICMonitor

    Public pc As New PerformanceCounterCategory("Network Interface")
    Public instance As String = ""
    ''' <summary>
    ''' The counter is created with an empty instance name; GetNICTraffic sets the instance from
    ''' My.Settings.NIC before each read.
    ''' </summary>
    Public bs As New PerformanceCounter("Network Interface", "Bytes Sent/sec", instance)
    Public br As New PerformanceCounter("Network Interface", "Bytes Received/sec", instance)
    Public bytesUL As Double = 0
    Public bytesDL As Double = 0
    Public intBelowThresholdCount As Integer = 0

    Public Sub PopulateComboboxWithNICs(ByRef cboComboBox As ComboBox)
        Try
            cboComboBox.Items.Clear()
            Dim pc As New System.Diagnostics.PerformanceCounterCategory("Network Interface")

            ' These are the same instance names that the counters accept as InstanceName.
            For Each instance As String In pc.GetInstanceNames
                cboComboBox.Items.Add(instance)
            Next
        Catch ex As Exception
            MsgBox("Error retrieving NIC card list: " & ex.ToString(), vbExclamation + vbOKOnly)
        End Try
    End Sub

    Public Function ConvertBytesTo(ByVal theBytes As String, ByVal conversionType As bytesConversion) As Double
        ' A conversionType that matches no Case returns this 0.
        ConvertBytesTo = 0

        Try
            Select Case conversionType
                Case bytesConversion.convertToMBytes
                    ' Megabytes here are binary: 5242880 bytes gives 5.
                    Return Math.Round(theBytes / 1048576, 2)

                Case bytesConversion.convertToMBits
                    ' Megabits are decimal: 1250000 bytes per second times 8, divided by 1000000,
                    ' gives 10.
                    Return Math.Round(theBytes * 8 / 1000000, 2)

            End Select
        Catch ex As Exception
            Return theBytes
        End Try
    End Function

    Public Sub GetNICTraffic(ByRef bytesOut As Double, ByRef bytesIn As Double)
        Try
            br.InstanceName = My.Settings.NIC
            bs.InstanceName = My.Settings.NIC

            ' NicScale 0 reports Mbit/s and 1 reports MB/s; any other value leaves both ByRef
            ' arguments unchanged.
            Select Case My.Settings.NicScale
                Case 0
                    ' A rate counter's NextValue gives 0 on its first call, so real rates appear
                    ' from the second read onward.
                    bytesOut = NICMonitor.ConvertBytesTo(bs.NextValue(), NICMonitor.bytesConversion.convertToMBits)
                    bytesIn = NICMonitor.ConvertBytesTo(br.NextValue(), NICMonitor.bytesConversion.convertToMBits)
                Case 1
                    bytesOut = NICMonitor.ConvertBytesTo(bs.NextValue(), NICMonitor.bytesConversion.convertToMBytes)
                    bytesIn = NICMonitor.ConvertBytesTo(br.NextValue(), NICMonitor.bytesConversion.convertToMBytes)
            End Select
        Catch ex As Exception
            bytesOut = 0
            bytesIn = 0
            ' On any failure both rates read 0 and the saved NIC choice is cleared.
            My.Settings.NIC = ""
        End Try
    End Sub
    Enum bytesConversion
        convertToMBytes
        convertToMBits
    End Enum

    ''' <summary>
    ''' The actions run on bgwNICTraffic's worker thread, where the default instance Main is a new
    ''' form of that thread, so the open window is closed on its own thread, as a user's close is.
    ''' </summary>
    Private Sub CloseMainWindow()
        ' OpenForms finds the window by its Name. If none is named Main, frmMain is Nothing and
        ' the caller's empty Catch absorbs the exception.
        Dim frmMain As Form = Application.OpenForms("Main")
        ' BeginInvoke posts Close to the window's thread and returns without waiting for it.
        frmMain.BeginInvoke(New MethodInvoker(AddressOf frmMain.Close))
    End Sub

    Public Sub HibernateComputer()
        Try
            ' Passing True for force suspends at once instead of asking applications first, and
            ' True for disableWakeEvent turns off wake events; the close is requested only after
            ' this call returns.
            Application.SetSuspendState(PowerState.Hibernate, True, True)

            CloseMainWindow()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SleepComputer()
        Try
            Application.SetSuspendState(PowerState.Suspend, True, True)

            CloseMainWindow()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ShutdownComputer()
        Try
            ' -s with -t 00 powers off with no delay; the window close follows the process start
            ' without waiting for shutdown, and any error is ignored silently.
            Process.Start("shutdown", "-s -t 00")

            CloseMainWindow()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub RestartComputer()
        Try
            ' -r restarts with no delay.
            Process.Start("shutdown", "-r -t 00")

            CloseMainWindow()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub LogOffComputer()
        Try
            ' -l logs the current user off.
            Process.Start("shutdown", "-l -t 00")

            CloseMainWindow()
        Catch ex As Exception

        End Try
    End Sub

End Module
