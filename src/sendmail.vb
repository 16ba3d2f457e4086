''' <summary>
''' Lets the user mail a question or bug report through DriverCore.SendAMail. On load it takes
''' localized text from frmmain, fills the type choice and restores the saved SMTP provider name.
''' Sending first requires a sender, a provider and a message, then shows a sending caption during
''' the call and reports success or failure.
''' </summary>
Public Class sendmail
    ''' <summary>
    ''' Localized messages looked up by key; filled in InitializeObjects, so the send handler
    ''' depends on Load having run first.
    ''' </summary>
    Dim msgstrings As Dictionary(Of String, String)

    Private Sub InitializeObjects()
        Call frmmain.LangManager.LoadFormControls(Me)
        msgstrings = frmmain.GetMsgStrings
        ComboBox1.Items.Add(msgstrings("QUESTION"))
        ComboBox1.Items.Add(msgstrings("BUGREPORT"))
        txtSmpt.Text = My.Settings.SmptProviderName
        ComboBox1.Text = msgstrings("QUESTION")
    End Sub

    Private Sub sendmail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call InitializeObjects()
    End Sub

    Private Sub cmdSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim MsgType As DriverCore.MailMessageType = DriverCore.MailMessageType.Question

        If String.IsNullOrEmpty(txtSender.Text) Then
            MsgBox(msgstrings("NOSENDER"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If String.IsNullOrEmpty(txtSmpt.Text) Then
            MsgBox(msgstrings("NOSMPTPROVIDER"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If String.IsNullOrEmpty(msgText.Text) Then
            MsgBox(msgstrings("NOMSG"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Anything other than the localized question entry, including typed text, sends a bug
        ' report.
        If ComboBox1.Text <> msgstrings("QUESTION") Then
            MsgType = DriverCore.MailMessageType.BugReport
        End If

        ' Tag keeps the original caption so it can be restored after the send call returns.
        Me.Tag = Me.Text

        Text = msgstrings("MAILSENDING")

        If Not DriverCore.SendAMail(txtSmpt.Text, txtSender.Text, msgText.Text, MsgType) Then
            MsgBox(msgstrings("CANTSENDMAIL"), MsgBoxStyle.Exclamation)
        Else
            MsgBox(msgstrings("MAILSENDED"), MsgBoxStyle.Information)
        End If

        Text = CStr(Me.Tag)
    End Sub

    Private Sub txtSmpt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSmpt.TextChanged

    End Sub

    Private Sub txtSmpt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSmpt.Validated
        ' Saved when focus leaves the box, not on each keystroke.
        My.Settings.SmptProviderName = txtSmpt.Text
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
