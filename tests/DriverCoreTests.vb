Public Class DriverCoreTests

    Private Shared Function Classes() As List(Of HardwareClass)
        Dim Unused = Root
        Return DriverCore.EnumHardwareClasses(IntPtr.Zero)
    End Function

    <Fact>
    Public Sub EnumHardwareClassesReadsEveryClassOfTheRegistry()
        Dim Found = Classes().OrderBy(Function(C) C.ClassName).ToList()
        Assert.Equal({"Display", "Keyboard", "Net"}, Found.Select(Function(C) C.ClassName))
        Assert.Equal("Display adapters", Found(0).ClassDescription)
        Assert.All(Found, Sub(C) Assert.Null(C.ClassIcon))
    End Sub

    <Fact>
    Public Sub HardwareCollectionSkipsDuplicatesUndescribedEntriesAndProperties()
        Dim Found = Classes()
        Dim Display = Found.Single(Function(C) C.ClassName = "Display").HardwareCollection
        Dim Net = Found.Single(Function(C) C.ClassName = "Net").HardwareCollection
        Assert.Equal({"Standard VGA Graphics Adapter", "Contoso Graphics 3000"}, Display.Select(Function(H) H.Description))
        Assert.Equal({"Fabrikam Ethernet Adapter"}, Net.Select(Function(H) H.Description))
        Assert.Equal({"Microsoft", "Other"}, Display.Select(Function(H) H.ProgProvider.ToString()))
        Dim Contoso As Hardware = Display(1)
        Assert.Equal("Contoso_Install.NT", Contoso.INFSection)
        Assert.True(Contoso.HasSectionExt)
        Assert.Equal("oem1.inf", Contoso.INFName)
        Assert.Equal(WinDir & "\Inf\oem1.inf", Contoso.INFPath)
        Assert.Same(Display, Found.Single(Function(C) C.ClassName = "Display").HardwareCollection)
    End Sub

    <Fact>
    Public Sub CompatibilityIsFullOnlyWithEveryFileFoundAndNoExtension()
        Dim Display = Classes().Single(Function(C) C.ClassName = "Display").HardwareCollection
        Dim Vga As Hardware = Display(0), Contoso As Hardware = Display(1)
        Assert.Equal(Hardware.HardwareCompatibilityLevel.Cmp_Partial, Vga.GetCompatibilityLevel)
        Vga.DriverFiles = New List(Of INFParser.InfFile) From {New INFParser.InfFile("a.sys", "a", Nothing, True, True)}
        Assert.Equal(Hardware.HardwareCompatibilityLevel.Cmp_Full, Vga.GetCompatibilityLevel)
        Vga.DriverFiles.Add(New INFParser.InfFile("b.sys", Nothing, Nothing, False, False))
        Assert.Equal(Hardware.HardwareCompatibilityLevel.Cmp_Partial, Vga.GetCompatibilityLevel)
        Contoso.DriverFiles = New List(Of INFParser.InfFile)
        Assert.Equal(Hardware.HardwareCompatibilityLevel.Cmp_Partial, Contoso.GetCompatibilityLevel)
    End Sub

    <Fact>
    Public Sub DirTreeVisitsEachFolderOnceAndStopsWhenTheCallbackSaysSo()
        Dim Visited As New List(Of String)
        DriverCore.DirTree(WinDir, Function(Dir)
                                       Visited.Add(Dir)
                                       Return True
                                   End Function)
        Dim Stopped As New List(Of String)
        DriverCore.DirTree(WinDir, Function(Dir)
                                       Stopped.Add(Dir)
                                       Return Stopped.Count < 2
                                   End Function)
        Assert.Contains(Visited, Function(Dir) Dir.EndsWith("drivers"))
        Assert.Equal(Visited.Distinct(), Visited)
        Assert.Equal(2, Stopped.Count)
    End Sub

    <Fact>
    Public Sub ExpandStringExpandsTheEnvironmentAndKeepsUnknownNames()
        Assert.Equal(WinDir & "\Inf", DriverCore.ExpandString("%windir%\Inf"))
        Assert.Equal("%NoSuchVariable%\x", DriverCore.ExpandString("%NoSuchVariable%\x"))
    End Sub

    <Fact>
    Public Sub OpenShellFileFailsForAMissingFile()
        Assert.False(DriverCore.OpenShellFile(IntPtr.Zero, Path.Combine(WinDir, "NoSuchFile.htm")))
    End Sub
End Class
