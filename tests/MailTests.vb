Imports System.Net
Imports System.Net.Sockets

Public Class MailTests

    ''' <summary>
    ''' A small SMTP server on 127.0.0.1 port 25 that takes one mail and keeps what it was told.
    ''' </summary>
    Private Shared Function TakeOneMail(ByVal Server As TcpListener) As Threading.Tasks.Task(Of String)
        Return Threading.Tasks.Task.Run(Function()
                                            Dim Told As New Text.StringBuilder
                                            Using Client As TcpClient = Server.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                                                Dim Reader As New StreamReader(Stream), Writer As New StreamWriter(Stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                                                Writer.WriteLine("220 localhost")
                                                Dim InData As Boolean = False
                                                Do
                                                    Dim Line As String = Reader.ReadLine()
                                                    If Line Is Nothing Then Exit Do
                                                    Told.AppendLine(Line)
                                                    If InData Then
                                                        If Line = "." Then InData = False : Writer.WriteLine("250 queued")
                                                    ElseIf Line.StartsWith("DATA") Then
                                                        InData = True : Writer.WriteLine("354 go on")
                                                    ElseIf Line.StartsWith("QUIT") Then
                                                        Writer.WriteLine("221 bye") : Exit Do
                                                    Else
                                                        Writer.WriteLine("250 ok")
                                                    End If
                                                Loop
                                            End Using
                                            Return Told.ToString()
                                        End Function)
    End Function

    Private Shared Function Send(ByVal Sender As String, ByVal Server As String, ByVal Message As String, Optional ByVal MessageType As String = Nothing) As List(Of String)
        Return Start({"-CMPOff"}, Sub(Main)
                                      Main.mnuSendMail.PerformClick()
                                      Pump()
                                      With Forms.sendmail
                                          .txtSender.Text = Sender
                                          .txtSmpt.Text = Server
                                          .msgText.Text = Message
                                          If MessageType IsNot Nothing Then .ComboBox1.Text = MessageType
                                          .cmdSend.PerformClick()
                                      End With
                                  End Sub)
    End Function

    <Fact>
    Public Sub SendMailsTheAuthorThroughTheServerTypedIn()
        Dim Server As New TcpListener(IPAddress.Loopback, 25)
        Server.Start()
        Try
            Dim Mail = TakeOneMail(Server)
            Dim Shown = Send("user@example.org", "127.0.0.1", "The list is empty.", "Bug report")
            Assert.Equal({"Message sent."}, Shown)
            Dim Told As String = Mail.Result
            Assert.Contains("MAIL FROM:<user@example.org>", Told)
            Assert.Contains("RCPT TO:<author@example.com>", Told)
            Assert.Contains("Subject: Prompt Drivers Backup BugReport", Told)
            Assert.Contains("The list is empty.", Told)
        Finally
            Server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub SendChecksSenderServerAndMessageInThatOrder()
        Assert.Equal({"Please type the sender's address"}, Send("", "", ""))
        Assert.Equal({"Please type the name of your SMTP server"}, Send("user@example.org", "", ""))
        Assert.Equal({"Please type the message"}, Send("user@example.org", "127.0.0.1", ""))
    End Sub

    <Fact>
    Public Sub SendWithNoServerListeningFails()
        Assert.Equal({"The e-mail could not be sent. Please check the settings."}, Send("user@example.org", "127.0.0.1", "Hello"))
    End Sub

    <Fact>
    Public Sub TheServerIsKeptInTheSettingsOnceTheBoxValidates()
        Dim Kept As String = Nothing, ShownAgain As String = Nothing
        Start({"-CMPOff"}, Sub(Main)
                               Main.mnuSendMail.PerformClick()
                               Pump()
                               Forms.sendmail.txtSmpt.Text = "127.0.0.1"
                               Raise(Forms.sendmail.txtSmpt, "OnValidated", EventArgs.Empty)
                               Kept = Global.DriverBackup.My.MySettings.Default.SmptProviderName
                           End Sub)
        Start({"-CMPOff"}, Sub(Main)
                               Main.mnuSendMail.PerformClick()
                               Pump()
                               ShownAgain = Forms.sendmail.txtSmpt.Text
                           End Sub)
        Assert.Equal("127.0.0.1", Kept)
        Assert.Equal("127.0.0.1", ShownAgain)
    End Sub
End Class
