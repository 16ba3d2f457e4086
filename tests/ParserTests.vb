Imports System.Globalization

Public Class ParserTests

    Private Shared Function InfFile(ByVal ParamArray Lines() As String) As String
        Dim FileName As String = Path.Combine(Path.GetTempPath(), "DriverBackupTests-" & Guid.NewGuid().ToString("N") & ".inf")
        File.WriteAllLines(FileName, Lines)
        Return FileName
    End Function

    Private Shared Function Stand(ByVal InfName As String) As INFParser
        Return INFParser.LoadFile(Path.Combine(WinDir, "Inf", InfName))
    End Function

    <Fact>
    Public Sub LoadFileReadsTheVersionFields()
        Dim Parser As INFParser = Stand("display.inf")
        Assert.Equal("""$Windows NT$""", Parser.INFSignature)
        Assert.Equal("%Msft%", Parser.INFProvider)
        Assert.Equal("Display", Parser.INFClass)
        Assert.Equal("{4d36e968-e325-11ce-bfc1-08002be10318}", Parser.INFClassGUID)
        Assert.Equal("06/21/2006 6.1.7600.16385", Parser.INFVersion)
    End Sub

    <Fact>
    Public Sub LoadFileWithoutVersionGivesNothingAndIsNotPooled()
        Dim FileName As String = InfFile("[Strings]", "A=""B""")
        Assert.Null(INFParser.LoadFile(FileName))
        File.WriteAllLines(FileName, {"[Version]", "Class=Net"})
        Assert.Equal("Net", INFParser.LoadFile(FileName).INFClass)
    End Sub

    <Fact>
    Public Sub LoadedFilesArePooledUntilClearPool()
        Dim FileName As String = InfFile("[Version]", "Class=Old")
        Assert.Equal("Old", INFParser.LoadFile(FileName).INFClass)
        File.WriteAllLines(FileName, {"[Version]", "Class=New"})
        Assert.Equal("Old", INFParser.LoadFile(FileName).INFClass)
        INFParser.ClearPool()
        Assert.Equal("New", INFParser.LoadFile(FileName).INFClass)
    End Sub

    <Fact>
    Public Sub SectionPropertiesFollowTheInfRules()
        Dim Parser As INFParser = INFParser.LoadFile(InfFile("[Version]", "Signature=""$Windows NT$""",
            "[Install]",
            "; a comment line",
            "   ; an indented comment",
            "CopyFiles = A, B ; trailing comment",
            "Key=Value=More",
            "Args=X,,Z",
            "Empty=",
            "one.sys, two.sys",
            "three.sys",
            "CopyFiles=C",
            "[Next]"))
        Dim Section As INFParser.InfSection = Parser.LoadSection("Install")
        Dim Props = Section.Properties
        Assert.Equal(8, Section.Length)
        Assert.Equal({"A", "B"}, Props("CopyFiles").Args)
        Assert.Equal({"Value=More"}, Props("Key").Args)
        Assert.Equal({"X", "", "Z"}, Props("Args").Args)
        Assert.False(Props.ContainsKey("Empty"))
        Assert.Equal({"one.sys", "two.sys"}, Props("GENARG9").Args)
        Assert.Equal(INFParser.InfPropType.NoNamedProprety, Props("GENARG9").PropType)
        Assert.Equal(INFParser.InfPropType.OnlyArgument, Props("GENARG10").PropType)
        Assert.Equal({"C"}, Props("CopyFiles11").Args)
        Assert.Equal(6, Props.Count)
    End Sub

    <Fact>
    Public Sub InfGetStringFallsBackFromTheLocaleToStrings()
        Dim Saved As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Try
            Dim Localized As INFParser = INFParser.LoadFile(InfFile("[Version]", "[Strings.0409]", "Name=""Local""", "Bare=Not quoted", "[Strings]", "Name=""Plain"""))
            Dim Neutral As INFParser = INFParser.LoadFile(InfFile("[Version]", "[Strings.0009]", "Name=""Neutral""", "[Strings]", "Name=""Plain"""))
            Dim Plain As INFParser = Stand("oem1.inf")
            Assert.Equal("Local", Localized.InfGetString("%Name%"))
            Assert.Equal("Not quoted", Localized.InfGetString("%Bare%"))
            Assert.Equal("Neutral", Neutral.InfGetString("Name"))
            Assert.Equal("Contoso Ltd.", Plain.InfGetString("%Contoso%"))
            Assert.Null(Plain.InfGetString("%Missing%"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Saved
        End Try
    End Sub

    <Fact>
    Public Sub GetInstallationFilesFollowsIncludeCopyFilesAndDestinationDirs()
        Dim Files = Stand("oem1.inf").GetInstallationFiles("Contoso_Install", ".NT")
        Dim Described = Files.Select(Function(F) String.Join(":", F.Name, F.Found, F.IsRight, F.OriginalName, Path.GetFileName(F.CompleteName.Replace("\", "/"))))
        Assert.Equal({"display.inf:True:False::display.inf", "contoso.sys:True:True::contoso.sys", "contosogl.dll:True:False:contosogl.dl_:contosogl.dll"}, Described)
        ' DefaultDestDir gives the folder of a section that DestinationDirs does not name.
        Dim Vga = Stand("display.inf").GetInstallationFiles("vga")
        Assert.Equal({"vgapnp.sys:False", "vga.dll:True"}, Vga.Select(Function(F) F.Name & ":" & F.IsRight))
        Assert.Null(Stand("display.inf").GetInstallationFiles("NoSuchSection"))
    End Sub

    <Fact>
    Public Sub FilesMissingOrOutsideTheirFolderDependOnFindFileOption()
        Dim Parser As INFParser = Stand("oem2.inf")
        Assert.Equal({"fabeth.sys:True", "fabeth.cat:False"}, Parser.GetInstallationFiles("FabEth.ndi").Select(Function(F) F.Name & ":" & F.Found))
        Assert.Null(Parser.FindFile("fabeth.cat"))
        Assert.EndsWith("drivers/vgapnp.sys", Parser.FindFile("vgapnp.sys").Replace("\", "/"))
        Parser.FindFileOption = False
        Assert.Null(Parser.FindFile("vgapnp.sys"))
        Dim Vga As INFParser = Stand("display.inf")
        Vga.FindFileOption = False
        Assert.Equal({"vgapnp.sys:False", "vga.dll:True"}, Vga.GetInstallationFiles("vga").Select(Function(F) F.Name & ":" & F.Found))
    End Sub

    <Fact>
    Public Sub EventsReachTheDelegateOnceLoaded()
        Dim Events As New List(Of INFParser.INFParserException)
        Dim Parser As INFParser = INFParser.LoadFile(Path.Combine(WinDir, "Inf", "keyboard.inf"), Function(ByRef E As INFParser.INFParserException)
                                                                                                     Events.Add(E)
                                                                                                     Return True
                                                                                                 End Function)
        Assert.Empty(Events)
        Assert.Null(Parser.LoadSection("Missing"))
        Dim Raised = Assert.Single(Events)
        Assert.Equal(-1, Raised.Line)
        Assert.Equal(1, Raised.ErrorCode)
        Assert.Equal("LoadSection", Raised.Source)
    End Sub
End Class
