Public Class BackupTests

    Private Shared Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "DriverBackupTests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    <Fact>
    Public Sub BackupCopiesEachFoundFileAndLogsIt()
        Dim Folder As String = NewFolder()
        Dim Result As Boolean, Counted As String = Nothing, Failed As String = Nothing
        Start({"-CMPOff"}, Sub(Main)
                               Main.cmdSave.PerformClick()
                               Pump()
                               Result = Forms.frmsave.Backup(Folder)
                               Counted = Forms.frmsave.lblDrvSelected.Text
                               Dim Fabrikam As TreeNode = Forms.frmsave.treeLog.Nodes(2)
                               Failed = Fabrikam.ImageIndex & " " & Names(Fabrikam.Nodes)
                           End Sub)
        Dim Saved As String = Path.Combine(Folder, "Drivers " & Environment.MachineName)
        Assert.True(Result)
        Assert.Equal("4     drivers saved", Counted)
        Assert.Equal("6 File not found fabeth.cat", Failed)
        Assert.Equal({"contoso.sys", "contosogl.dll", "display.inf", "oem1.inf"}, Directory.GetFiles(Path.Combine(Saved, "Contoso_Graphics_3000")).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(F) F))
        Assert.Equal("stand-in driver file fabeth.sys", File.ReadAllText(Path.Combine(Saved, "Fabrikam_Ethernet_Adapter", "fabeth.sys")).Trim())
        Dim Log As String() = File.ReadAllLines(Path.Combine(Saved, "DrvBackup" & Date.Now.Year & Date.Now.Month & Date.Now.Day & ".txt"))
        Assert.Contains("Saving the driver Fabrikam Ethernet Adapter", Log)
        Assert.Contains("File not found fabeth.cat", Log)
        Assert.Contains("Files copied 2/3", Log)
        Assert.Equal(4, Log.Count(Function(Line) Line = "Driver copied."))
    End Sub

    <Fact>
    Public Sub BackupIntoAFolderThatCannotBeMadeFails()
        Dim Blocker As String = Path.Combine(NewFolder(), "file")
        File.WriteAllText(Blocker, "")
        Dim Result As Boolean = True
        Start({"-CMPOff"}, Sub(Main)
                               Main.cmdSave.PerformClick()
                               Pump()
                               Result = Forms.frmsave.Backup(Blocker)
                           End Sub)
        Assert.False(Result)
    End Sub
End Class
