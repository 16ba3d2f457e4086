' Parses a Windows INF file held as an array of lines. Loading reads the file once into a shared
' pool keyed by file name. CheckFormat then requires a [Version] section and copies its header
' fields; a file without one is dropped from the pool, and loading yields Nothing. A section is an
' InfSection that points at a line range of the shared array and turns those lines into
' InfProperty entries only when Properties is first read. Problems met while parsing go to an
' optional callback through EventRaise.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Partial Public Class Parser
''' <summary>
''' Windows INF File Parser
''' </summary>
''' <remarks>
''' The information in this document has been extracted from DDK Documentation and Raymond Chen's Blog.
''' </remarks>
Partial Public Class INFParser

#Region "Subs and Classes"

    ''' <summary>
    ''' Covers the lines of one section, from the line after its header to the line before the next
    ''' header.
    ''' </summary>
    Public Class InfSection
#Region "Properties"

        Private m_Name As String
        Private m_Begin As Integer
        Private m_End As Integer
        Private File() As String
        Public ReadOnly Property Properties() As Dictionary(Of String, InfProperty)
            Get
                ' Parses on first read only. After a failed parse internalProps stays Nothing, so
                ' this returns Nothing and the next read tries again.
                If internalProps Is Nothing Then
                    ReadProperties()
                End If
                Return internalProps
            End Get
        End Property
        Public ReadOnly Property Length() As Integer
            Get
                Dim Span As Integer = m_End - m_Begin
                If Span < 0 Then
                    Return -1
                End If
                Return Span
            End Get
        End Property
        Private internalProps As Dictionary(Of String, InfProperty) = Nothing
#End Region
        Sub New(ByVal Name As String, ByVal Begin As Integer, ByVal EndLine As Integer, ByRef Inf() As String)
            m_Name = Name
            m_Begin = Begin
            m_End = EndLine
            File = Inf
        End Sub

        ''' <summary>
        ''' Returns -1 on success or the index of the line that threw; Properties ignores this
        ''' value. Comment and blank lines are skipped. Each other line becomes one entry, keyed by
        ''' its name, or by GENARG plus the line index when it has none.
        ''' </summary>
        Private Function ReadProperties() As Integer
            Dim index As Integer
            Try
                Dim PropCollection As New Dictionary(Of String, InfProperty)
                Dim ParsedProperty As InfProperty = Nothing
                Dim MatchedProperty As Match
                Dim Rem_Match As String
                For index = m_Begin To m_End
                    ' Keeps the text before any ';'. A line starting with ';', or with fewer than
                    ' two characters before its ';', gives an empty match.
                    Rem_Match = Regex.Match(File(index), StringFilter).Value
                    If Not String.IsNullOrEmpty(Rem_Match) Then
                        If Rem_Match.IndexOf("="c) > -1 Then
                            ' A line whose '=' has nothing before it fails this pattern and is
                            ' skipped silently.
                            MatchedProperty = Regex.Match(Rem_Match, PropertySplitter)
                            If MatchedProperty.Success Then
                                ParsedProperty = New InfProperty
                                ParsedProperty.Name = MatchedProperty.Groups("name").Value
                                ' The comma test covers the whole line, name included. For
                                ' example, 'CopyFiles = Files.A, Files.B' gives Name 'CopyFiles'
                                ' and the trimmed Args 'Files.A' and 'Files.B'. An empty item
                                ' between commas becomes an empty string, so later values keep
                                ' their positions.
                                If Rem_Match.IndexOf(","c) > -1 Then
                                    Dim AllArgs As String() = MatchedProperty.Groups("value").Value.Split(","c)
                                    For Each arg As String In AllArgs
                                        ParsedProperty.Args.Add(Regex.Match(arg, ArgumentFilter).Groups("filter").Value)
                                    Next
                                Else
                                    ParsedProperty.Args.Add(Regex.Match(MatchedProperty.Groups("value").Value, ArgumentFilter).Groups("filter").Value)
                                End If
                                ParsedProperty.PropType = InfPropType.CompleteProperty
                                ' Keys are case-sensitive. A repeated name is stored under the
                                ' name plus its line index, e.g. 'Include12', while Name keeps
                                ' 'Include', so lookups by the plain name see only the first. A
                                ' further clash on that key throws and fails the whole read.
                                If Not PropCollection.ContainsKey(ParsedProperty.Name) Then
                                    PropCollection.Add(ParsedProperty.Name, ParsedProperty)
                                Else
                                    PropCollection.Add(ParsedProperty.Name + index.ToString, ParsedProperty)
                                End If
                            End If
                        ElseIf Rem_Match.IndexOf(","c) > -1 Then
                            ' A line of comma-separated values with no name, such as 'dest.sys,
                            ' src.sys' in a copy list.
                            ParsedProperty = New InfProperty
                            ParsedProperty.Name = "GENARG" + index.ToString
                            Dim AllArgs As String() = Rem_Match.Split(","c)
                            For Each arg As String In AllArgs
                                ParsedProperty.Args.Add(Regex.Match(arg, ArgumentFilter).Groups("filter").Value)
                            Next
                            ParsedProperty.PropType = InfPropType.NoNamedProprety
                            PropCollection.Add(ParsedProperty.Name, ParsedProperty)
                        Else
                            ' A single bare value, such as a file name in a copy list.
                            ParsedProperty = New InfProperty
                            ParsedProperty.Name = "GENARG" + index.ToString
                            ParsedProperty.Args.Add(Regex.Match(Rem_Match, ArgumentFilter).Groups("filter").Value)
                            ParsedProperty.PropType = InfPropType.OnlyArgument
                            PropCollection.Add(ParsedProperty.Name, ParsedProperty)
                        End If
                    End If
                Next
                internalProps = PropCollection
                Return -1
            Catch ex As Exception
                internalProps = Nothing
                Return index
            End Try
        End Function


    End Class
    ''' <summary>
    ''' One parsed line: Name is the key text or a GENARG name, and Args holds the trimmed values in
    ''' order.
    ''' </summary>
    Public Class InfProperty
        Public Name As String
        Public Args As New List(Of String)
        Public PropType As InfPropType
    End Class

    Public Enum InfParserEventType
        TP_Warning
        TP_Error
        TP_Info
    End Enum
#End Region


#Region "Constants and Delegates"
    ''' <summary>
    ''' Not anchored: any line containing '[', at least one character and then ']' counts as a
    ''' header and ends the section before it.
    ''' </summary>
    Private Const SectionExp As String = "\[.+?]+?"
    Private Const StringFilter As String = "^(?!;|\s*;).[^;]+(?=;|.*(?=$))"
    Private Const PropertySplitter As String = "^\s*(?<name>.+?)\s*=(?<value>.+)$"
    ''' <summary>
    ''' Trims surrounding whitespace; a blank item fails to match and yields an empty string.
    ''' </summary>
    Private Const ArgumentFilter As String = "^\s*(?<filter>.+?)\s*$"

    Public Enum InfPropType
        CompleteProperty
        NoNamedProprety
        OnlyArgument
    End Enum

    ''' <summary>
    ''' All lines of the file. This is the same array held in Pool and shared by every InfSection
    ''' made from it.
    ''' </summary>
    Private m_InfFile() As String
    Private m_Signature As String
    Private m_Provider As String
    Private m_ClassGUID As String
    Private m_Class As String
    Private m_VersionDate As String
    Private m_VersionNumber As String
    Private m_Layout As String
#End Region

#Region "Properties and Arguments"
    ''' <summary>
    ''' Shared by all parsers. Keys are file names exactly as passed, so two spellings of one path
    ''' are cached twice. ClearPool empties it without affecting parsers already built.
    ''' </summary>
    Private Shared Pool As New Dictionary(Of String, String())
    Private deleg As InfParserEvent
    Public Delegate Function InfParserEvent(ByRef ParserEvent As INFParserException) As Boolean

#End Region


#Region "Public"

    Public ReadOnly Property INFSignature() As String
        Get
            Return m_Signature
        End Get
    End Property

    Public ReadOnly Property INFProvider() As String
        Get
            Return m_Provider
        End Get
    End Property

    Public ReadOnly Property INFClassGUID() As String
        Get
            Return m_ClassGUID
        End Get
    End Property


    Public ReadOnly Property INFClass() As String
        Get
            Return m_Class
        End Get
    End Property

    ''' <summary>
    ''' Joins DriverVer's two values. Without DriverVer this is a single space, because Nothing
    ''' concatenates as an empty string.
    ''' </summary>
    Public ReadOnly Property INFVersion() As String
        Get
            Return m_VersionDate + " " + m_VersionNumber
        End Get
    End Property

    ''' <summary>
    ''' Result entry of GetInstallationFiles. Name is the name listed in the INF, CompleteName the
    ''' path where the file was found, and OriginalName the second value of its copy line. IsRight
    ''' is set only for a hit in the DestinationDirs folder.
    ''' </summary>
    Public Class InfFile
        Public Name As String
        Public CompleteName As String
        Public OriginalName As String
        Public Found As Boolean
        Public IsRight As Boolean
        Public Sub New()

        End Sub
        Public Sub New(ByRef Name As String, ByRef CompleteName As String, ByRef OriginalName As String, ByRef Found As Boolean, ByVal IsRight As Boolean)
            Me.Name = Name
            Me.OriginalName = OriginalName
            Me.Found = Found
            Me.CompleteName = CompleteName
            Me.IsRight = IsRight
        End Sub

    End Class


    ''' <summary>
    ''' A cached file reuses its lines and reruns CheckFormat only to fill the header fields,
    ''' ignoring its result. A new file is pooled first, because CheckFormat reads the lines through
    ''' m_InfFile. On failure the entry is removed, so a bad file is never cached. deleg is set
    ''' after the check, so events raised during it reach no callback.
    ''' </summary>
    Private Sub New(ByRef FileName As String, ByRef EventDelegate As InfParserEvent)
        If Pool.ContainsKey(FileName) Then
            m_InfFile = Pool.Item(FileName)
            CheckFormat()
            deleg = EventDelegate
        Else
            ' ReadAllLines runs before Add, so a read error leaves the pool unchanged and
            ' propagates to LoadFile.
            Pool.Add(FileName, IO.File.ReadAllLines(FileName))
            m_InfFile = Pool.Item(FileName)
            If Not CheckFormat() Then
                Pool.Remove(FileName)
                Throw New FormatException
            End If
            deleg = EventDelegate
        End If

    End Sub

    Public Shared Sub ClearPool()
        Pool.Clear()
    End Sub

    ''' <summary>
    ''' The only way to get a parser. Any failure, such as a missing file or one without [Version],
    ''' returns Nothing instead of throwing.
    ''' </summary>
    Public Shared Function LoadFile(ByRef FileName As String, Optional ByRef EventDelegate As InfParserEvent = Nothing) As INFParser
        Try
            Return New INFParser(FileName, EventDelegate)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Returns True when no callback is set, otherwise whatever the callback returns.
    ''' </summary>
    Private Function EventRaise(ByRef ParserEvent As INFParserException) As Boolean
        If deleg Is Nothing Then
            Return True
        End If
        Return deleg.Invoke(ParserEvent)
    End Function

End Class
End Class
