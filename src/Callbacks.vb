' Locates files named in an INF by searching standard Windows folders, and maps numeric INF
' directory IDs to paths. FindFile builds a shared folder list once. It expands each entry of
' mainPaths and lets DriverCore.DirTree hand the folders it reaches to DirectoryFinder. Later
' calls, from any parser instance, reuse that list and return the first folder that holds the
' file. Failures are reported through EventRaise instead of being thrown.
Imports System.Runtime.InteropServices
Partial Public Class Parser
Partial Public Class INFParser

    Public Property FindFileOption() As Boolean
        Get
            Return m_FindFile
        End Get
        Set(ByVal value As Boolean)
            m_FindFile = value
        End Set
    End Property

    ''' <summary>
    ''' Carries error details to the event delegate, with Source set to the reporting method's name.
    ''' Callers that pass Nothing for Line or ErrorCode get 0, since both are Integer.
    ''' </summary>
    Public Class INFParserException
        Inherits Exception
        Public Line As Integer
        Public ErrorCode As Integer
        Public Sub New(ByVal Line As Integer, ByVal ErrorCode As Integer, ByVal MethodName As String)
            Me.Line = Line
            Me.ErrorCode = ErrorCode
            Source = MethodName
        End Sub
    End Class
#Region "Api Functions"

    ''' <summary>
    ''' Shared by every parser and filled once by FindFile. Its order decides which copy of a file
    ''' is found first.
    ''' </summary>
    Private Shared WinDirs As List(Of String)
    ''' <summary>
    ''' Callback given to DirTree: appends each folder it is handed to WinDirs and returns True.
    ''' </summary>
    Private Function DirectoryFinder(ByVal Dir As String) As Boolean
        WinDirs.Add(Dir)
        Return True
    End Function

    ''' <summary>
    ''' Maps only the IDs listed here, e.g. 12 gives the expanded %windir%\system32\drivers. Any
    ''' other ID gives String.Empty, not Nothing.
    ''' </summary>
    Public Shared Function ResolveDirID(ByVal DIRID As Integer) As String
        Select Case DIRID
            Case 10
                Return DriverCore.ExpandString("%windir%")
            Case 11
                Return DriverCore.ExpandString("%windir%\system32")
            Case 12
                Return DriverCore.ExpandString("%windir%\system32\drivers")
            Case 17
                Return DriverCore.ExpandString("%windir%\inf")
            Case 51
                Return DriverCore.ExpandString("%windir%\system32\spool")
            Case 52
                Return DriverCore.ExpandString("%windir%\system32\spool\drivers")
            Case 20
                Return DriverCore.ExpandString("%windir%\Fonts")
            Case 18
                Return DriverCore.ExpandString("%windir%\Help")
            Case 50
                Return DriverCore.ExpandString("%windir%\system")
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Function FindFile(ByVal FileName As String) As String
        Try
            ' With FindFileOption off, no search is made and every lookup reports not found.
            If Not m_FindFile Then
                Return Nothing
            End If
            ' The scan runs only on first use; later calls and other instances skip it.
            If WinDirs Is Nothing Then
                WinDirs = New List(Of String)
                For Each dir As String In mainPaths
                    Dim ExpDir As String = DriverCore.ExpandString(dir)
                    If ExpDir IsNot Nothing Then
                        DriverCore.DirTree(ExpDir, AddressOf DirectoryFinder)
                    End If
                Next
            End If
            For Each Directory As String In WinDirs
                Dim PathToReturn As String = Directory + "\" + FileName
                If IO.File.Exists(PathToReturn) Then
                    Return PathToReturn
                End If
            Next
            Return Nothing
        Catch ex As Exception
            EventRaise(New INFParserException(Nothing, Nothing, "FindFile"))
            Return Nothing
        End Try
    End Function
    Private m_FindFile As Boolean = True
    Private mainPaths() As String = {"%windir%\system32", "%windir%\system", "%windir%\inf", "%windir%\fonts", "%windir%\help"}
#End Region

End Class
End Class
