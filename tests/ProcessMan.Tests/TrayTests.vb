''' <summary>The tray menu's favourites and fixed items, and the list of running processes.</summary>
Public Class TrayTests

    ''' <summary>
    ''' Favourite entries are the menu items whose names start with mnuDynamic; the fixed items are
    ''' left out.
    ''' </summary>
    Private Shared Function Favourites(frm As ProcessMan.Main) As List(Of ToolStripItem)
        Return OnUI(Function() frm.mnuTray.Items.Cast(Of ToolStripItem).Where(Function(i) i.Name.StartsWith("mnuDynamic")).ToList())
    End Function

    <Fact>
    Public Sub FavouritesAreInTheTrayMenuGreyedWhenDisabledAndAClickStartsOne()
        ClearPrograms()
        Dim frm As ProcessMan.Main = Harness.Main()
        Dim strRecorder As String = Recorder()
        AddProgram("fav on", strRecorder, "[Favourite]=1, [Commands]='from-tray'")
        AddProgram("fav off", "/usr/bin/sleep", "[Favourite]=1, [Enabled]=0")
        AddProgram("plain", "/usr/bin/sleep")
        ' The list load is what adds the new favourites to the tray menu.
        OnUI(Sub() frm.LoadProcessDataIntoListView())

        ' Each list load adds the favourites it does not have yet, in the order they came.
        Dim items As List(Of ToolStripItem) = Favourites(frm)
        Assert.Equal({"fav on", "fav off"}, items.Select(Function(i) i.Text))
        ' A disabled favourite is drawn in the grey text colour, an enabled one is not.
        Assert.NotEqual(SystemColors.GrayText, items(0).ForeColor)
        Assert.Equal(SystemColors.GrayText, items(1).ForeColor)
        ' With two favourites, skipping three items leaves exactly the fixed Open, Refresh and
        ' Close.
        Assert.Equal({"Open", "Refresh", "Close"}, OnUI(Function() frm.mnuTray.Items.Cast(Of ToolStripItem).Skip(3).Select(Function(i) i.Text).ToList()))

        OnUI(Sub() items(0).PerformClick())
        Assert.True(WaitFor(Function() RecorderLog(strRecorder).Length = 1))
        ' The click runs the program with its own Commands.
        Assert.EndsWith(" from-tray", RecorderLog(strRecorder)(0))

        ' Open brings the window back.
        OnUI(Sub()
                 frm.Hide()
                 frm.mnuTrayOpen.PerformClick()
             End Sub)
        Assert.True(OnUI(Function() frm.Visible AndAlso frm.WindowState = FormWindowState.Normal))
    End Sub

    <Fact>
    Public Sub ViewProcessesListsARunningProgramWithItsPath()
        Dim frm As ProcessMan.Main = Harness.Main()
        Dim strSleep As String = CopyProgram("/usr/bin/sleep")
        Using proc As Process = Process.Start(strSleep, "300")
            Try
                ' Gives the new process time to appear in the process list.
                Thread.Sleep(300)
                OnUI(Sub() frm.mnuMainViewProcesses.PerformClick())
                Dim frmList As ProcessMan.ProcessList = OpenForm(Of ProcessMan.ProcessList)()
                ' The row is found by its path column, and its first column shows the copy's name.
                Dim item As ListViewItem = OnUI(Function() frmList.lstProcesses.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.SubItems(2).Text = strSleep))
                Assert.NotNull(item)
                Assert.Equal("sleep-copy", item.Text)
                OnUI(Sub() frmList.Close())
            Finally
                ' Killed in Finally so the 300-second sleep never outlives a failed assert.
                proc.Kill()
            End Try
        End Using
    End Sub

End Class
