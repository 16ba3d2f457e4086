<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sendmail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(sendmail))
        Me.lblFrom = New System.Windows.Forms.Label
        Me.txtSender = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.lblMsgType = New System.Windows.Forms.Label
        Me.lblSmptProvider = New System.Windows.Forms.Label
        Me.txtSmpt = New System.Windows.Forms.TextBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.msgText = New System.Windows.Forms.RichTextBox
        Me.cmdSend = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(12, 16)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(45, 13)
        Me.lblFrom.TabIndex = 0
        Me.lblFrom.Text = "Mittente"
        '
        'txtSender
        '
        Me.txtSender.Location = New System.Drawing.Point(100, 13)
        Me.txtSender.Name = "txtSender"
        Me.txtSender.Size = New System.Drawing.Size(370, 20)
        Me.txtSender.TabIndex = 1
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(100, 53)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(99, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'lblMsgType
        '
        Me.lblMsgType.AutoSize = True
        Me.lblMsgType.Location = New System.Drawing.Point(12, 56)
        Me.lblMsgType.Name = "lblMsgType"
        Me.lblMsgType.Size = New System.Drawing.Size(81, 13)
        Me.lblMsgType.TabIndex = 3
        Me.lblMsgType.Text = "Tipo messaggio"
        '
        'lblSmptProvider
        '
        Me.lblSmptProvider.AutoSize = True
        Me.lblSmptProvider.Location = New System.Drawing.Point(206, 56)
        Me.lblSmptProvider.Name = "lblSmptProvider"
        Me.lblSmptProvider.Size = New System.Drawing.Size(79, 13)
        Me.lblSmptProvider.TabIndex = 4
        Me.lblSmptProvider.Text = "Provider SMPT"
        '
        'txtSmpt
        '
        Me.txtSmpt.Location = New System.Drawing.Point(312, 53)
        Me.txtSmpt.Name = "txtSmpt"
        Me.txtSmpt.Size = New System.Drawing.Size(158, 20)
        Me.txtSmpt.TabIndex = 5
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(12, 107)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(58, 13)
        Me.lblMessage.TabIndex = 6
        Me.lblMessage.Text = "Messaggio"
        '
        'msgText
        '
        Me.msgText.Location = New System.Drawing.Point(88, 107)
        Me.msgText.Name = "msgText"
        Me.msgText.Size = New System.Drawing.Size(382, 143)
        Me.msgText.TabIndex = 7
        Me.msgText.Text = ""
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(366, 262)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(104, 24)
        Me.cmdSend.TabIndex = 8
        Me.cmdSend.Text = "Invia.."
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(240, 262)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(109, 24)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Annulla"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'sendmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 298)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.msgText)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtSmpt)
        Me.Controls.Add(Me.lblSmptProvider)
        Me.Controls.Add(Me.lblMsgType)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.txtSender)
        Me.Controls.Add(Me.lblFrom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "sendmail"
        Me.Text = "Invia una e-mail all'autore"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents txtSender As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblMsgType As System.Windows.Forms.Label
    Friend WithEvents lblSmptProvider As System.Windows.Forms.Label
    Friend WithEvents txtSmpt As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents msgText As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
