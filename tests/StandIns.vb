Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the program at the stand-ins for Windows in stubs/ (a copy of the registry, since Mono
''' writes into it), starts it as My.Application does, and answers its message boxes.
''' </summary>
Friend Module StandIns
    Private m_Root As String

    Public ReadOnly Property Root() As String
        Get
            If m_Root Is Nothing Then
                Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory
                Do Until Directory.Exists(Path.Combine(Dir, "stubs"))
                    Dir = Path.GetDirectoryName(Dir.TrimEnd("/"c))
                Loop
                Environment.SetEnvironmentVariable("windir", Path.Combine(Dir, "stubs", "windows"))
                Dim Source As String = Path.Combine(Dir, "stubs", "registry")
                Dim Registry As String = Path.Combine(Path.GetTempPath(), "DriverBackupTests-" & Guid.NewGuid().ToString("N"))
                For Each RegFile As String In Directory.GetFiles(Source, "*", SearchOption.AllDirectories)
                    Dim Target As String = Registry & RegFile.Substring(Source.Length)
                    Directory.CreateDirectory(Path.GetDirectoryName(Target))
                    File.Copy(RegFile, Target)
                Next
                Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Registry)
                m_Root = Dir
            End If
            Return m_Root
        End Get
    End Property

    Public ReadOnly Property WinDir() As String
        Get
            Return Path.Combine(Root, "stubs", "windows")
        End Get
    End Property

    Public ReadOnly Property Forms() As Global.DriverBackup.My.MyProject.MyForms
        Get
            Return Global.DriverBackup.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Runs the program as its start does, with these arguments, then runs the steps on the main
    ''' window once its message loop has begun, and closes it. The texts of the message boxes it
    ''' showed, answered with OK, are returned.
    ''' </summary>
    Public Function Start(ByVal Args() As String, Optional ByVal Steps As Action(Of frmmain) = Nothing) As List(Of String)
        Dim Texts As List(Of String) = Nothing
        Dim Failure As Exception = Nothing
        Dim Unused = Root
        ' Each start has a thread of its own, as a process would: its message queue, My.Forms
        ' and My.Application are not those of an earlier start.
        Dim Program As New Threading.Thread(Sub()
                                                Dim Answers As New MessageBoxes
                                                Dim Ticker As New Timer With {.Interval = 100}
                                                AddHandler Ticker.Tick, Sub()
                                                                            Ticker.Stop()
                                                                            Try
                                                                                If Steps IsNot Nothing Then Steps(Forms.frmmain)
                                                                            Catch ex As Exception
                                                                                Failure = ex
                                                                            End Try
                                                                            Application.Exit()
                                                                        End Sub
                                                Ticker.Start()
                                                Try
                                                    Global.DriverBackup.My.MyProject.Application.Run(Args)
                                                Catch ex As ObjectDisposedException When Steps Is Nothing
                                                    ' A start that ends in Load still reaches Shown under Mono, on a disposed form.
                                                Catch ex As Exception
                                                    Failure = ex
                                                End Try
                                                Ticker.Dispose()
                                                Answers.Dispose()
                                                Texts = Answers.Texts
                                            End Sub)
        Program.SetApartmentState(Threading.ApartmentState.STA)
        Program.Start()
        Program.Join()
        If Failure IsNot Nothing Then Throw New Exception("The program failed", Failure)
        Return Texts
    End Function

    ''' <summary>
    ''' Lets the program handle the events that the steps posted, such as a shown form's Load.
    ''' </summary>
    Public Sub Pump()
        For Round As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub
End Module

''' <summary>
''' Answers each message box that the program shows with OK, keeping its text.
''' </summary>
Friend Class MessageBoxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Public Sub New()
        Ticker.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Box.GetType().Name <> "MessageBoxForm" OrElse Not Box.Visible Then Continue For
            Texts.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
            Box.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class

Friend Module Events
    ''' <summary>
    ''' The texts of the nodes, joined with "|".
    ''' </summary>
    Public Function Names(ByVal Nodes As TreeNodeCollection) As String
        Return String.Join("|", Nodes.Cast(Of TreeNode).Select(Function(Node) Node.Text))
    End Function

    ''' <summary>
    ''' Raises a control's event as a mouse would, through its protected On... method.
    ''' </summary>
    Public Sub Raise(ByVal Ctrl As Control, ByVal Method As String, ByVal Args As EventArgs)
        Ctrl.GetType().GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {Args.GetType()}, Nothing).Invoke(Ctrl, {Args})
    End Sub
End Module
