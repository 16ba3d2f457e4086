Public Class StartTests

    <Fact>
    Public Sub StartAppliesTheLanguageFileToTheMainWindow()
        Dim Menus As String = Nothing, ListAll As String = Nothing, Info As String = Nothing
        Dim Shown = Start({"-CMPOff"}, Sub(Main)
                                           Menus = String.Join("|", Main.mnuBackup.Text, Main.mnuRefreshList.Text, Main.mnuExit.Text, Main.mnuSendMail.Text)
                                           ListAll = Main.cmdListAll.Text & "|" & CStr(Main.cmdListAll.Tag)
                                           Info = Main.drvInfo.Text
                                       End Sub)
        Assert.Equal("Save the drivers...|Refresh the list|Exit Prompt Drivers Backup|Write to the author", Menus)
        Assert.Equal("All|Lists all the drivers", ListAll)
        Assert.Equal("No driver selected", Info)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub StartWithoutTheSwitchEndsForAUserWhoIsNotAnAdministrator()
        Dim Shown = Start({})
        Assert.Equal({"Prompt Drivers Backup must be run as an administrator. Please start it again."}, Shown)
    End Sub

    <Fact>
    Public Sub StartWithoutALanguageFileEnds()
        Dim LangFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "en-US.xml")
        File.Move(LangFile, LangFile & ".hidden")
        Try
            Dim Shown = Start({"-CMPOff"})
            Assert.StartsWith("Prompt Drivers Backup cannot locate a Language File\DriverBackup", Assert.Single(Shown))
        Finally
            File.Move(LangFile & ".hidden", LangFile)
        End Try
    End Sub

    <Fact>
    Public Sub MouseOverAControlShowsItsDescription()
        Dim Described As String = Nothing
        Start({"-CMPOff"}, Sub(Main)
                               Raise(Main.cmdListMicrosoft, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
                               Described = Main.descLabel.Text
                           End Sub)
        Assert.Equal("Lists only the drivers from Microsoft", Described)
    End Sub
End Class
