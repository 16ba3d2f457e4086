' Reads the platform's driver class registry key into HardwareClass objects and adds shell helpers
' for opening files, sending mail, walking directories and expanding environment variables.
' EnumHardwareClasses builds one class per subkey, with its icon. Each class reads its own driver
' entries from the registry only when HardwareCollection is first read, through ListHardware. Each
' Hardware entry keeps a reference back to its class. GetCompatibilityLevel judges an entry from
' its DriverFiles list, which the constructor leaves as Nothing. LogEvent pairs a message with a
' LogEventType.
Option Explicit On
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing

Public Class DriverCore

    ''' <summary>
    ''' ExtractIcon returns 0 when the file has no icon at that index and 1 when the file is not an
    ''' executable or icon file; EnumHardwareClasses treats both results as no icon.
    ''' </summary>
    Private Declare Ansi Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As IntPtr) As IntPtr
    Private Declare Ansi Function ShellExecute Lib "Shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' ExpandEnvironmentStrings returns the number of characters needed, including the terminator,
    ''' or 0 on failure.
    ''' </summary>
    Private Declare Ansi Function ExpandEnvironmentStrings Lib "kernel32" Alias "ExpandEnvironmentStringsA" (ByVal lpSrc As String, ByVal lpDst As StringBuilder, ByVal nSize As IntPtr) As IntPtr

    ''' <summary>
    ''' Callback for DirTree, called with each directory's full path as Directory.GetDirectories
    ''' gives it.
    ''' </summary>
    Public Delegate Function DirFound(ByVal Dir As String) As Boolean

    ''' <summary>
    ''' Microsoft or Other is set per driver entry by ListHardware from its ProviderName;
    ''' AllProviders has the value 1 Or 2.
    ''' </summary>
    Public Enum Provider As Integer
        Microsoft = 1
        Other = 2
        AllProviders = 3
    End Enum

    Public Enum LogEventType As Integer
        LogInformation = 0
        LogError = 1
        LogAdvertisement = 2
    End Enum

    ''' <summary>
    ''' The member name becomes the end of the mail subject through ToString in SendAMail.
    ''' </summary>
    Public Enum MailMessageType
        BugReport
        Question
    End Enum

    Public Shared Function OpenShellFile(ByVal FrmHwnd As IntPtr, ByVal FileName As String) As Boolean
        ' ShellExecute returns a value above 32 on success; 32 or less is an error code. Show
        ' command 0 opens with a hidden window. No parameters and no directory are passed as
        ' empty strings, which Windows reads as it reads Nothing.
        Return ShellExecute(FrmHwnd, "open", FileName, "", "", 0) > 32
    End Function

    ''' <summary>
    ''' Sends MailText from From to the address held in application settings, with a fixed subject
    ''' prefix followed by the type name, such as "... BugReport". SmtpProvider is the host and the
    ''' default port is used. Any failure, such as a malformed address or an unreachable server,
    ''' returns False instead of throwing.
    ''' </summary>
    Public Shared Function SendAMail(ByVal SmtpProvider As String, ByVal From As String, ByVal MailText As String, ByVal MessageTp As MailMessageType) As Boolean
        Try
            Dim TheMessage As Net.Mail.MailMessage = New Net.Mail.MailMessage(From, My.Settings.AuthorEmailAddress, "Prompt Drivers Backup " & MessageTp.ToString(), MailText)
            ' Asks the server for a delivery status notification only when delivery fails.
            TheMessage.DeliveryNotificationOptions = Net.Mail.DeliveryNotificationOptions.OnFailure
            Dim MailSender As Net.Mail.SmtpClient = New Net.Mail.SmtpClient(SmtpProvider)
            MailSender.Send(TheMessage)
            Return True
        Catch Err As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the driver class key for NT or 9x systems, with key paths from settings, and makes one
    ''' HardwareClass per subkey. Returns Nothing on any other platform, when the key is missing, or
    ''' when a step outside the per-class icon block throws. Otherwise it returns the list, which
    ''' may be empty. Driver entries are not read here.
    ''' </summary>
    Public Shared Function EnumHardwareClasses(ByVal FrmHandle As IntPtr) As List(Of HardwareClass)
        Dim IconLib As String
        Dim Classes As List(Of HardwareClass) = New List(Of HardwareClass)
        Dim RegClasses As RegistryKey = Nothing
        Dim ClassKey As RegistryKey = Nothing
        Dim ClassDesc As String, ClassName As String
        Dim ClassIcon As Icon
        Dim IconHandle As Integer, IconIndex As Integer
        Dim IconValue As String, IconFile As String
        Dim IconPath() As String, IconParts() As String
        ' An Icon value that is a bare number is an index into setupapi.dll in the system32 folder
        ' under the Windows directory.
        IconLib = ExpandString("%windir%") & "\system32\setupapi.dll"
        Try
            ' OSPlatform gives the PlatformID name as text, so Enum.Parse turns it back into the
            ' enum value. Win32NT is the NT family and Win32Windows the 9x family.
            Select Case CType([Enum].Parse(GetType(PlatformID), My.Computer.Info.OSPlatform),  _
                PlatformID)
                Case PlatformID.Win32NT
                    RegClasses = Registry.LocalMachine.OpenSubKey(My.Settings.DriverKeyXP, False)
                Case PlatformID.Win32Windows
                    RegClasses = Registry.LocalMachine.OpenSubKey(My.Settings.DriverKey98, False)
                Case Else
                    Return Nothing
            End Select
            If RegClasses Is Nothing Then Return Nothing

            For Each KeyName As String In RegClasses.GetSubKeyNames
                ClassKey = RegClasses.OpenSubKey(KeyName)
                If ClassKey Is Nothing Then Continue For
                ' GetValue("") reads the key's default value; TryCast gives Nothing when it is
                ' missing or is not a string.
                ClassDesc = TryCast(ClassKey.GetValue(""), String)
                ClassName = TryCast(ClassKey.GetValue("Class"), String)
                ClassIcon = Nothing
                ' Icon errors are caught for each class on its own, so a bad Icon or IconPath
                ' value drops only that class's icon, never the class itself.
                Try
                    IconValue = CStr(ClassKey.GetValue("Icon"))
                    If Not String.IsNullOrEmpty(IconValue) Then
                        ' A negative index makes ExtractIcon look up a resource ID instead of a
                        ' position. For example, "5" asks for the sixth icon, while "-5" asks for
                        ' resource ID 5.
                        IconIndex = Integer.Parse(IconValue)
                        IconHandle = CType(ExtractIcon(FrmHandle, IconLib, CType(IconIndex, IntPtr)), Integer)
                        If IconHandle = 0 Or IconHandle = 1 Then
                            ClassIcon = Nothing
                        Else
                            ' Icon.FromHandle wraps the handle without owning it, so disposing the
                            ' Icon does not destroy the handle.
                            ClassIcon = Icon.FromHandle(CType(IconHandle, IntPtr))
                        End If
                    Else
                        ' IconPath is a multi-string value read as a string array; only its first
                        ' entry is used. That entry has the form file,index:
                        ' "%SystemRoot%\system32\x.dll,-10" splits into a path to expand and index
                        ' -10. A value stored as a single string fails this cast and falls to the
                        ' catch below.
                        IconPath = CType(ClassKey.GetValue("IconPath"), String())
                        If IconPath IsNot Nothing Then
                            IconParts = IconPath(0).Split(","c)
                            ' Any other number of comma-separated parts, such as a path with no
                            ' index, leaves the class without an icon.
                            If IconParts.Length = 2 Then
                                IconFile = ExpandString(IconParts(0))
                                IconIndex = CInt(IconParts(1))
                                IconHandle = CType(ExtractIcon(FrmHandle, IconFile, CType(IconIndex, IntPtr)), Integer)
                                If IconHandle = 0 Or IconHandle = 1 Then
                                    ClassIcon = Nothing
                                Else
                                    ClassIcon = Icon.FromHandle(CType(IconHandle, IntPtr))
                                End If
                            Else
                                ClassIcon = Nothing
                            End If
                        End If
                    End If
                Catch Err As Exception
                    ClassIcon = Nothing
                End Try
                ' The class is added even when its description, name and icon are all Nothing.
                Classes.Add(New HardwareClass(KeyName, ClassName, ClassDesc, ClassIcon))
                ClassKey.Close()
            Next
            RegClasses.Close()
            Return Classes
        Catch ex As Exception
            If RegClasses IsNot Nothing Then RegClasses.Close()
            If ClassKey IsNot Nothing Then ClassKey.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Walks the tree depth-first, passing each directory to FnEnum before walking its
    ''' subdirectories. For root R with children A (which holds A1) and B, the calls go R, A, A1, B.
    ''' </summary>
    Public Shared Sub DirTree(ByVal RootDir As String, ByVal FnEnum As DirFound, Optional ByVal VisitRoot As Boolean = True)
        Try
            If RootDir Is Nothing Then Exit Sub
            ' The callback returns False to stop. Each subdirectory reaches it once, here; the
            ' recursive call below does not pass its root again. Any exception, such as access
            ' denied, silently ends the walk at that level.
            If VisitRoot AndAlso Not FnEnum(RootDir) Then Exit Sub
            For Each SubDir As String In Directory.GetDirectories(RootDir)
                If Not FnEnum(SubDir) Then Exit Sub
                DirTree(SubDir, FnEnum, False)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Expands %name% references into a buffer of 260 characters that may grow to 512, and returns
    ''' Nothing when the call reports failure or throws. Names that are not defined stay as written.
    ''' For example, "%windir%\Inf\" typically becomes "C:\Windows\Inf\". Original is ByRef but is
    ''' only read.
    ''' </summary>
    Public Shared Function ExpandString(ByRef Original As String) As String
        Try
            Dim Buffer As StringBuilder
            Dim Size As IntPtr = CType(260, IntPtr)
            Buffer = New StringBuilder(Size.ToInt32(), 512)
            Dim Result As IntPtr = ExpandEnvironmentStrings(Original, Buffer, Size)
            If Result = IntPtr.Zero Then Return Nothing
            Return Buffer.ToString()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "Hardware pack Level Class"
    ''' <summary>
    ''' One driver class, named by its registry subkey ClassID. Its driver entries are read on the
    ''' first HardwareCollection read and then kept.
    ''' </summary>
    Public Class HardwareClass
        Public ReadOnly ClassID As String
        Public ReadOnly ClassName As String
        Public ReadOnly ClassDescription As String
        Public ReadOnly ClassIcon As Drawing.Icon
        ''' <summary>
        ''' Stays Nothing until ListHardware runs. ListHardware creates the list before any registry
        ''' access, so after that this is a list, empty if reading failed. The registry is therefore
        ''' read at most once per instance.
        ''' </summary>
        Private m_Peripherals As List(Of Hardware)

        ''' <summary>
        ''' Subkey name that ListHardware skips, matched case-sensitively.
        ''' </summary>
        Private Const NotValidKey As String = "Properties"

        Public Sub New(ByVal ClassID As String, ByVal ClassName As String, ByVal ClassDesc As String, _
                       ByVal ClassIcon As Icon)
            Me.ClassID = ClassID
            Me.ClassName = ClassName
            Me.ClassDescription = ClassDesc
            Me.ClassIcon = ClassIcon

        End Sub

        ''' <summary>
        ''' Reads each subkey under this class's key and builds a Hardware for it, with the full INF
        ''' path and the install section joined to any extension section. It skips the Properties
        ''' subkey, entries without a DriverDesc and entries already in the list.
        ''' </summary>
        Private Sub ListHardware()
            Dim RegHd As RegistryKey = Nothing
            Dim HardwareKey As RegistryKey = Nothing
            Dim CurrentPlatform As PlatformID
            Dim hdDesc As String, hdDate As String, ProviderName As String, hdVers As String, InFPath As String _
                    , INFSection As String, OldINFPath As String, SectExtKey As String
            Try
                m_Peripherals = New List(Of Hardware)

                CurrentPlatform = CType([Enum].Parse(GetType(PlatformID), My.Computer.Info.OSPlatform),  _
                    PlatformID)
                Select Case CurrentPlatform
                    Case PlatformID.Win32NT
                        ' The class key is only read, so it is opened read-only; if the open
                        ' throws, the list stays empty.
                        RegHd = Registry.LocalMachine.OpenSubKey(My.Settings.DriverKeyXP & _
                                                                 "\" & ClassID, False)
                    Case PlatformID.Win32Windows
                        RegHd = Registry.LocalMachine.OpenSubKey(My.Settings.DriverKey98 & _
                                                                 "\" & ClassID, False)
                    Case Else
                        Exit Sub
                End Select
                If RegHd Is Nothing Then Exit Sub

                Dim HardName As String
                For Each HardName In RegHd.GetSubKeyNames
                    If String.Compare(HardName, NotValidKey) = 0 Then Continue For
                    HardwareKey = RegHd.OpenSubKey(HardName, False)
                    If HardwareKey Is Nothing Then Continue For
                    Try
                        hdDesc = TryCast(HardwareKey.GetValue("DriverDesc"), String)
                        ' Entries with no DriverDesc are dropped.
                        If String.IsNullOrEmpty(hdDesc) Then
                            HardwareKey.Close()
                            Continue For
                        End If
                        ProviderName = TryCast(HardwareKey.GetValue("ProviderName"), String)
                        hdVers = TryCast(HardwareKey.GetValue("DriverVersion"), String)
                        hdDate = TryCast(HardwareKey.GetValue("DriverDate"), String)

                        'gets INF file
                        InFPath = TryCast(HardwareKey.GetValue("InfPath"), String)
                        ' OldINFPath keeps the file name as stored, before the Inf folder is
                        ' prepended; it becomes the entry's INFName.
                        OldINFPath = InFPath

                        INFSection = TryCast(HardwareKey.GetValue("InfSection"), String)

                        Dim provider As Provider

                        ' The match ignores case but must be exact. "Microsoft" matches, while
                        ' "Microsoft Corporation" or a missing ProviderName counts as Other.
                        If String.Compare(ProviderName, "MICROSOFT", True) = 0 Then _
                                    provider = DriverCore.Provider.Microsoft Else provider = DriverCore.Provider.Other
                        ' On NT the INF is looked for in the Inf folder. On 9x, a non-Microsoft
                        ' INF such as oem3.inf is looked for in Inf\Other, giving the expanded
                        ' %windir%\Inf\Other\oem3.inf.
                        Select Case CurrentPlatform
                            Case PlatformID.Win32NT
                                InFPath = ExpandString("%windir%\Inf\") & InFPath
                            Case PlatformID.Win32Windows
                                If provider = DriverCore.Provider.Microsoft Then
                                    InFPath = ExpandString("%windir%\Inf\") & InFPath
                                Else
                                    InFPath = ExpandString("%windir%\Inf\Other\") & InFPath
                                End If
                        End Select
                        'gets INFsectionExt wich contains addictional active files
                        Try
                            SectExtKey = TryCast(HardwareKey.GetValue("InfSectionExt"), String)
                        Catch eRetr As Exception
                            SectExtKey = String.Empty
                        End Try
                        ' The extension is appended as is, so section Foo with extension .NT gives
                        ' Foo.NT. A missing extension adds nothing, and HasSectionExt is then
                        ' False.
                        INFSection = INFSection & SectExtKey
                        Dim TheHardware As Hardware = New Hardware(hdDesc, ProviderName, hdVers, hdDate, InFPath, _
                                                    INFSection, provider, Me, Not String.IsNullOrEmpty(SectExtKey), OldINFPath)
                        ' ListContains decides what counts as a duplicate, so two subkeys that
                        ' describe the same install yield one entry.
                        If Not ListContains(TheHardware) Then m_Peripherals.Add(TheHardware)

                    Catch Err As Exception
                        ' A failure while reading one entry closes its key and goes on to the next
                        ' entry, keeping the entries already added.
                        HardwareKey.Close()
                        Continue For
                    End Try
                    HardwareKey.Close()

                Next
                RegHd.Close()
            Catch ex As Exception
                If RegHd IsNot Nothing Then RegHd.Close()
                If HardwareKey IsNot Nothing Then HardwareKey.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Linear search over the list gathered so far. Two entries match when their descriptions
        ''' are equal ignoring case and their version, INF path and section are exactly equal.
        ''' Because And does not short-circuit, every comparison runs.
        ''' </summary>
        Private Function ListContains(ByRef Hard As Hardware) As Boolean
            For Each Hds As Hardware In m_Peripherals
                If String.Compare(Hds.Description, Hard.Description, True) = 0 And _
                    Hds.DriverVersion = Hard.DriverVersion And Hds.INFPath = Hard.INFPath And _
                     Hds.INFSection = Hard.INFSection Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The first read runs the registry scan. Later reads return the same list object, so any
        ''' changes a caller makes to it persist.
        ''' </summary>
        Public ReadOnly Property HardwareCollection() As List(Of Hardware)
            Get
                If m_Peripherals Is Nothing Then ListHardware()
                Return m_Peripherals
            End Get
        End Property
    End Class
#End Region

#Region "Hardware Class"
    ''' <summary>
    ''' One driver entry of a class. Everything is fixed at construction except Selected and
    ''' DriverFiles.
    ''' </summary>
    Public Class Hardware

        Public Enum HardwareCompatibilityLevel
            Cmp_Full = 2
            Cmp_Partial = 4
        End Enum

        Public ReadOnly Description As String
        Public ReadOnly DriverProvider As String
        Public ReadOnly DriverVersion As String
        Public ReadOnly DriverDate As String
        Public ReadOnly INFPath As String
        Public ReadOnly INFSection As String
        Public ReadOnly ProgProvider As Provider
        'The Hardware Class which contains this hardware
        Public ReadOnly HDClass As HardwareClass
        Public ReadOnly HasSectionExt As Boolean
        Public Selected As Boolean
        Public DriverFiles As List(Of Parser.INFParser.InfFile) = Nothing

        ''' <summary>
        ''' Returns Full only when there is no extension section and DriverFiles is set with every
        ''' file Found. A Nothing list counts as missing files, while an empty list counts as
        ''' complete. An entry with an extension section is Partial even when all its files are
        ''' found.
        ''' </summary>
        Public ReadOnly Property GetCompatibilityLevel() As HardwareCompatibilityLevel
            Get
                Dim HasFiles As Boolean = True
                Dim Compatibility As HardwareCompatibilityLevel = HardwareCompatibilityLevel.Cmp_Full
                If Me.DriverFiles Is Nothing Then
                    HasFiles = False
                Else
                    For Each TheFile As Parser.INFParser.InfFile In Me.DriverFiles
                        If Not TheFile.Found Then
                            HasFiles = False
                            Exit For
                        End If
                    Next
                End If
                If Me.HasSectionExt Or Not HasFiles Then
                    Return HardwareCompatibilityLevel.Cmp_Partial
                Else
                    Return HardwareCompatibilityLevel.Cmp_Full
                End If
            End Get
        End Property

        ''' <summary>
        ''' The INF file name as the registry stores it, whereas INFPath holds it joined to the Inf
        ''' folder.
        ''' </summary>
        Public ReadOnly INFName As String

        ''' <summary>
        ''' InfName is the stored file name, and INFPath is the full path built by ListHardware.
        ''' HardClass is ByRef but is only stored.
        ''' </summary>
        Public Sub New(ByVal Description As String, ByVal DriverProvider As String, ByVal DriverVersion As String, _
                       ByVal DriverDate As String, ByVal INFPath As String, ByVal INFSection As String _
                       , ByVal ProgProvider As Provider, ByRef HardClass As HardwareClass, ByVal SectEx As Boolean _
                       , ByVal InfName As String)
            Me.Description = Description
            Me.DriverProvider = DriverProvider
            Me.DriverVersion = DriverVersion
            Me.DriverDate = DriverDate
            Me.INFPath = INFPath
            Me.INFSection = INFSection
            Me.ProgProvider = ProgProvider
            Me.HDClass = HardClass
            Me.HasSectionExt = SectEx
            Me.INFName = InfName

        End Sub

    End Class
#End Region

#Region "LogEvents"
    ''' <summary>
    ''' A message with its LogEventType, both set only by the constructor.
    ''' </summary>
    Public Class LogEvent
        Private m_description As String
        Private m_type As LogEventType

        Public Sub New(ByVal Desc As String, ByVal Tp As LogEventType)
            Me.m_description = Desc
            Me.m_type = Tp
        End Sub

        Public ReadOnly Property Description() As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property LogType() As LogEventType
            Get
                Return m_type
            End Get
        End Property
    End Class
#End Region

End Class
