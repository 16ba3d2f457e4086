Imports System.Globalization
Imports System.Text.RegularExpressions
Partial Public Class Parser
Partial Public Class INFParser

    ''' <summary>
    ''' Gets the real Dir for a PNF_File
    ''' </summary>
    ''' <param name="CompleteSectionName">PNF LineSection's Extension</param>
    Public Function GetFileSectionDir(ByVal CompleteSectionName As String) As String
        Try
            Dim DirID As Integer
            Dim Directory As InfProperty = Nothing
            Dim DirSection As InfSection = LoadSection("DestinationDirs")
            If DirSection Is Nothing Then
                Return Nothing
            End If
            ' Entries are matched by section name, case-sensitively, with DefaultDestDir as the
            ' fallback. Only the first value is read, as an integer ID: 'Drivers = 12' resolves to
            ' the expanded %windir%\system32\drivers. A value that is not a number gives Nothing,
            ' and an unlisted ID gives String.Empty.
            If Not DirSection.Properties.TryGetValue(CompleteSectionName, Directory) Then
                If Not DirSection.Properties.TryGetValue("DefaultDestDir", Directory) Then
                    Return Nothing
                Else
                    If Not (Integer.TryParse(Directory.Args.Item(0), DirID)) Then
                        Return Nothing
                    End If
                    Return ResolveDirID(DirID)
                End If
            End If
            If Not Integer.TryParse(Directory.Args.Item(0), DirID) Then
                Return Nothing
            End If
            Return ResolveDirID(DirID)
        Catch ex As Exception
            EventRaise(New INFParserException(Nothing, Nothing, "GetFileSectionDir"))
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' SectionExt is appended as given, so 'Install' and '.NT' give 'Install.NT'. The result is
    ''' Nothing when that section is missing or on error; otherwise it is a list that may be empty.
    ''' </summary>
    Public Function GetInstallationFiles(ByVal SectionName As String, Optional ByVal SectionExt As String = Nothing) As List(Of InfFile)
        Try
            Dim CompleteSectionName As String
            If SectionExt IsNot Nothing Then
                CompleteSectionName = SectionName + SectionExt
            Else
                CompleteSectionName = SectionName
            End If
            Dim SectionSwap As InfSection = LoadSection(CompleteSectionName)
            Dim FileList As New List(Of InfFile)
            Dim FunctionSection As InfSection
            Dim PropertyColl As InfProperty = Nothing
            ' Looked up under the install section's own name, so this one folder is tried for
            ' files from every CopyFiles list below.
            Dim FilesDir As String = GetFileSectionDir(CompleteSectionName)
            If SectionSwap Is Nothing Then
                Return Nothing
            End If
            ' Only the first Include value is searched, and it is listed only when FindFile finds
            ' it, with IsRight False.
            If SectionSwap.Properties.TryGetValue("Include", PropertyColl) AndAlso PropertyColl.Args.Count Then
                Dim CmpltFileName As String = FindFile(PropertyColl.Args.Item(0))
                If Not CmpltFileName Is Nothing Then
                    FileList.Add(New InfFile(PropertyColl.Args.Item(0), CmpltFileName, Nothing, True, False))
                End If
            End If
            If SectionSwap.Properties.TryGetValue("CopyFiles", PropertyColl) Then
                ' Each CopyFiles value names a section. An absent one is skipped after LoadSection
                ' raises its not-found event.
                For Each CopyFileSection As String In PropertyColl.Args
                    FunctionSection = LoadSection(CopyFileSection)
                    If FunctionSection Is Nothing Then
                        Continue For
                    End If
                    For Each Prop As String In FunctionSection.Properties.Keys
                        Dim value As InfProperty = FunctionSection.Properties.Item(Prop)
                        ' Args(0) is the file name; Args(1), when present, is kept as
                        ' OriginalName.
                        If value.Args.Count Then
                            Dim OrigName As String = Nothing
                            If value.Args.Count > 1 Then
                                OrigName = value.Args.Item(1)
                            End If
                            ' The DestinationDirs folder is tried first, when there is one. Only a
                            ' hit there sets IsRight.
                            Dim CmpltFileName As String = FilesDir + "\" + value.Args.Item(0)
                            If Not String.IsNullOrEmpty(FilesDir) AndAlso IO.File.Exists(CmpltFileName) Then
                                FileList.Add(New InfFile(value.Args.Item(0), CmpltFileName, OrigName, True, True))
                            Else
                                CmpltFileName = FindFile(value.Args.Item(0))
                                If CmpltFileName Is Nothing Then
                                    ' Not found anywhere, which includes the case where
                                    ' FindFileOption is off. The entry is listed with Found False
                                    ' and no path, and Nothing for IsRight gives False.
                                    FileList.Add(New InfFile(value.Args.Item(0), Nothing, OrigName, False, Nothing))
                                Else
                                    FileList.Add(New InfFile(value.Args.Item(0), CmpltFileName, OrigName, True, Nothing))
                                End If
                            End If

                        End If
                    Next
                Next
            End If
            Return FileList
        Catch ex As Exception
            EventRaise(New INFParserException(Nothing, Nothing, "GetInstallationFiles"))
            Return Nothing
        End Try
    End Function


#Region "Public"
    ''' <summary>
    ''' Accepts the key bare or wrapped in '%', so '%DiskName%' looks up DiskName. Returns Nothing
    ''' for a null or missing key, a missing section, or any error.
    ''' </summary>
    Public Function InfGetString(ByVal StringName As String) As String
        Try
            ' And evaluates both tests, so a lone '%' passes them. The Substring call with length
            ' -1 then throws, and the result is Nothing.
            If StringName.StartsWith("%"c) And StringName.EndsWith("%"c) Then
                StringName = StringName.Substring(1, StringName.Length - 2)
            End If

            Dim Section As InfSection
            Dim prop As InfProperty = Nothing
            ' INF language IDs are four hexadecimal digits: with LCID 1033, the lookup tries
            ' [Strings.0409], then the primary language's [Strings.0009], then [Strings]. Each miss
            ' raises a LoadSection event.
            Dim localeCode As String = CultureInfo.CurrentCulture.LCID.ToString("X4")
            Section = LoadSection("Strings." + localeCode)
            If Section Is Nothing Then
                Section = LoadSection("Strings." + (CultureInfo.CurrentCulture.LCID And &H3FF).ToString("X4"))
                If Section Is Nothing Then
                    Section = LoadSection("Strings")
                End If
            End If
            If Section Is Nothing Then
                Return Nothing
            End If
            If Section.Properties.Count < 0 Then
                Return Nothing
            End If
            ' Keys are case-sensitive, and a repeated key is found only under its first
            ' occurrence.
            If Not Section.Properties.TryGetValue(StringName, prop) Then
                Return Nothing
            End If

            ' Returns the text between the outer quotes, or an unquoted value as it stands. Errors
            ' give Nothing without an event.
            Dim Quoted As Match = Regex.Match(prop.Args.Item(0), """+(?<string>.+)""+")
            If Not Quoted.Success Then Return prop.Args.Item(0)
            Return Quoted.Groups("string").Value
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function LoadSection(ByVal Name As String) As InfSection
        Dim index As Integer
        Dim final As Integer
        Try
            Dim SrcStr As String = "\[" + Name + "\]"
            Dim Section As InfSection
            For index = 0 To m_InfFile.GetUpperBound(0)
                If Regex.IsMatch(m_InfFile(index), SrcStr, RegexOptions.IgnoreCase) Then
                    For final = index + 1 To m_InfFile.GetUpperBound(0)
                        If Regex.Match(m_InfFile(final), SectionExp).Success Then
                            Exit For
                        End If
                    Next
                    Section = New InfSection(Name, index + 1, final - 1, m_InfFile)
                    Return Section
                End If
            Next
            ' A section that is not found is reported with Line -1 and ErrorCode 1.
            EventRaise(New INFParserException(-1, 1, "LoadSection"))
            Return Nothing
        Catch ex As Exception
            EventRaise(New INFParserException(index, Nothing, "LoadSection"))
            Return Nothing
        End Try
    End Function
#End Region

#Region "Private"
    ''' <summary>
    ''' Returns True only when [Version] exists and its lines parse. Each header field is set only
    ''' when its key is present, matched case-sensitively; otherwise the field is left as it was.
    ''' </summary>
    Private Function CheckFormat() As Boolean
        Try
            Dim section As InfSection = LoadSection("Version")
            Dim property_ As InfProperty = Nothing
            If section Is Nothing Then
                Return False
            End If
            ' If parsing failed, Properties is Nothing, so the first TryGetValue throws and the
            ' result is False.
            With section.Properties
                If .TryGetValue("Signature", property_) Then
                    m_Signature = property_.Args(0)
                End If
                If .TryGetValue("Provider", property_) Then
                    m_Provider = property_.Args(0)
                End If
                If .TryGetValue("ClassGUID", property_) Then
                    m_ClassGUID = property_.Args(0)
                End If
                If .TryGetValue("Class", property_) Then
                    m_Class = property_.Args(0)
                End If
                ' Reads the date from the first value and the version number from the second;
                ' without a second value, m_VersionNumber is left unchanged.
                If .TryGetValue("DriverVer", property_) Then
                    m_VersionDate = property_.Args(0)
                    If property_.Args.Count > 1 Then
                        m_VersionNumber = property_.Args.Item(1)
                    End If

                End If
                If .TryGetValue("LayoutFile", property_) Then
                    m_Layout = property_.Args(0)
                End If
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
#End Region
End Class
End Class
