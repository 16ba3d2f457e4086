Public Class MainWindowTests

    <Fact>
    Public Sub ShownListsEachDriverWithItsFiles()
        Dim Listed As String = Nothing, Count As String = Nothing, Files As String = Nothing
        Start({"-CMPOff"}, Sub(Main)
                               Listed = Names(Main.hardlist.Nodes)
                               Count = Main.drvcount.Text
                               Files = String.Join("|", Main.hardlist.Nodes(2).Nodes.Cast(Of TreeNode).Select(Function(Node) Path.GetFileName(Node.Text.Replace("\", "/")) & ":" & Node.ImageIndex))
                           End Sub)
        Assert.Equal("Standard VGA Graphics Adapter|Contoso Graphics 3000|Fabrikam Ethernet Adapter|Standard PS/2 Keyboard", Listed)
        Assert.Equal("4    drivers found", Count)
        ' fabeth.sys is in its DestinationDirs folder, fabeth.cat is missing, and the INF closes the list.
        Assert.Equal("fabeth.sys:8|fabeth.cat:7|oem2.inf:8", Files)
    End Sub

    <Fact>
    Public Sub ProviderButtonsFilterTheList()
        Dim Microsoft As String = Nothing, Others As String = Nothing, All As Integer
        Start({"-CMPOff"}, Sub(Main)
                               Main.cmdListMicrosoft.PerformClick()
                               Microsoft = Names(Main.hardlist.Nodes)
                               Main.cmdListOther.PerformClick()
                               Others = Names(Main.hardlist.Nodes) & " " & Main.GetHardwareList.Count
                               Main.cmdListAll.PerformClick()
                               All = Main.hardlist.Nodes.Count
                           End Sub)
        Assert.Equal("Standard VGA Graphics Adapter|Standard PS/2 Keyboard", Microsoft)
        Assert.Equal("Contoso Graphics 3000|Fabrikam Ethernet Adapter 2", Others)
        Assert.Equal(4, All)
    End Sub

    <Fact>
    Public Sub CheckBoxesAndThePopupMenuSetTheSelection()
        Dim AfterUncheck As String = Nothing, AfterUnselectAll As Boolean, AfterSelectAll As Boolean, Expanded As Boolean
        Start({"-CMPOff"}, Sub(Main)
                               Main.hardlist.Nodes(1).Checked = False
                               AfterUncheck = String.Join("|", Main.GetHardwareList.Select(Function(Drv) Drv.Selected))
                               Main.mnuUnSelectAll.PerformClick()
                               AfterUnselectAll = Main.GetHardwareList.Any(Function(Drv) Drv.Selected)
                               Main.mnuSelectAll.PerformClick()
                               AfterSelectAll = Main.GetHardwareList.All(Function(Drv) Drv.Selected)
                               Main.mnuExpand.PerformClick()
                               Expanded = Main.hardlist.Nodes(0).IsExpanded
                           End Sub)
        Assert.Equal("True|False|True|True", AfterUncheck)
        Assert.False(AfterUnselectAll)
        Assert.True(AfterSelectAll)
        Assert.True(Expanded)
    End Sub

    <Fact>
    Public Sub ClickOnADriverShowsItInTheStatusBarAndTheLinkShowsItsDetails()
        Dim Status As String = Nothing, Details As String = Nothing
        Start({"-CMPOff"}, Sub(Main)
                               Dim Node As TreeNode = Main.hardlist.Nodes(1)
                               Raise(Main.hardlist, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0))
                               Status = Main.drvInfo.Text & " " & (Main.drvInfo.Image IsNot Nothing)
                               Raise(Main.lblAdvInfo, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Main.lblAdvInfo.Links(0)))
                               Pump()
                               With Forms.advinfo
                                   Details = String.Join("|", .Text, .lblType.Text, .lblProvider.Text, .lblVersion.Text, .lblDate.Text, .lblComp.Text, .lblFileCount.Text, .treeList.Nodes.Count)
                               End With
                           End Sub)
        Assert.Equal("Contoso Ltd.  3-4-2012   8.15.10.2702 True", Status)
        Assert.Equal("Contoso Graphics 3000|Display adapters|Contoso Ltd.|8.15.10.2702|3-4-2012|This driver may give problems when it is installed again.|4    files found|4", Details)
    End Sub

    <Fact>
    Public Sub SaveOpensTheBackupWindowWithTheSelectedDrivers()
        Dim Listed As String = Nothing, Counted As String = Nothing, CanStart As Boolean, Closed As Boolean
        Start({"-CMPOff"}, Sub(Main)
                               Main.hardlist.Nodes(0).Checked = False
                               Main.cmdSave.PerformClick()
                               Pump()
                               Listed = Names(Forms.frmsave.treeLog.Nodes)
                               Counted = Forms.frmsave.lblDrvSelected.Text
                               CanStart = Forms.frmsave.Button1.Enabled
                               Forms.frmsave.Button2.PerformClick()
                               Closed = Not Forms.frmsave.Visible
                           End Sub)
        Assert.Equal("Contoso Graphics 3000|Fabrikam Ethernet Adapter|Standard PS/2 Keyboard", Listed)
        Assert.Equal("3     drivers selected", Counted)
        Assert.True(CanStart)
        Assert.True(Closed)
    End Sub

    <Fact>
    Public Sub BackupWithNothingSelectedCannotStart()
        Dim CanStart As Boolean = True
        Dim Shown = Start({"-CMPOff"}, Sub(Main)
                                           Main.mnuUnSelectAll.PerformClick()
                                           Main.mnuBackup.PerformClick()
                                           Pump()
                                           CanStart = Forms.frmsave.Button1.Enabled
                                       End Sub)
        Assert.Contains("No driver is selected.", Shown)
        Assert.False(CanStart)
    End Sub

    <Fact>
    Public Sub RefreshReadsTheListAgainAllSelected()
        Dim Selected As Boolean, Count As Integer
        Start({"-CMPOff"}, Sub(Main)
                               Main.cmdListMicrosoft.PerformClick()
                               Main.mnuUnSelectAll.PerformClick()
                               Main.mnuRefreshList.PerformClick()
                               Selected = Main.GetHardwareList.All(Function(Drv) Drv.Selected)
                               Count = Main.hardlist.Nodes.Count
                           End Sub)
        Assert.True(Selected)
        Assert.Equal(4, Count)
    End Sub

    <Fact>
    Public Sub ExitSaysGoodbyeAndEnds()
        Dim Ended As Boolean
        Dim Shown = Start({"-CMPOff"}, Sub(Main)
                                           Main.cmdExit.PerformClick()
                                           Ended = Main.IsDisposed
                                       End Sub)
        Assert.Equal({"Thank you for using this program!"}, Shown)
        Assert.True(Ended)
    End Sub

    <Fact>
    Public Sub HelpHandsTheHelpPageToTheShell()
        Dim Opener As String = Path.Combine(Path.GetTempPath(), "DriverBackupTests-opener-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Opener)
        File.WriteAllText(Path.Combine(Opener, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Opener & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Opener, "xdg-open")).WaitForExit()
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Opener & ":" & OldPath)
        Try
            Start({"-CMPOff"}, Sub(Main) Main.mnuOnLineHelp.PerformClick())
            Dim Waited As Integer = 0
            Do Until File.Exists(Path.Combine(Opener, "opened")) OrElse Waited > 50
                Threading.Thread.Sleep(100)
                Waited += 1
            Loop
            Assert.Equal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Help/en-US/Help.htm"), File.ReadAllText(Path.Combine(Opener, "opened")).Trim())
        Finally
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
    End Sub
End Class
