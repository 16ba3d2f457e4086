<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class advinfo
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(advinfo))
        Me.okButton = New System.Windows.Forms.Button
        Me.lblHrdType = New System.Windows.Forms.Label
        Me.lblHrdProvider = New System.Windows.Forms.Label
        Me.lblHrdVersion = New System.Windows.Forms.Label
        Me.lblHrdDate = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.lblProvider = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.drvIcon = New System.Windows.Forms.PictureBox
        Me.pictureComp = New System.Windows.Forms.PictureBox
        Me.lblComp = New System.Windows.Forms.Label
        Me.lblFileCount = New System.Windows.Forms.Label
        Me.treeList = New System.Windows.Forms.TreeView
        CType(Me.drvIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureComp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'okButton
        '
        Me.okButton.Location = New System.Drawing.Point(298, 404)
        Me.okButton.Name = "okButton"
        Me.okButton.Size = New System.Drawing.Size(101, 22)
        Me.okButton.TabIndex = 1
        Me.okButton.Tag = "Ok"
        Me.okButton.Text = "Ok"
        Me.okButton.UseVisualStyleBackColor = True
        '
        'lblHrdType
        '
        Me.lblHrdType.AutoSize = True
        Me.lblHrdType.Location = New System.Drawing.Point(62, 26)
        Me.lblHrdType.Name = "lblHrdType"
        Me.lblHrdType.Size = New System.Drawing.Size(85, 13)
        Me.lblHrdType.TabIndex = 2
        Me.lblHrdType.Tag = ""
        Me.lblHrdType.Text = "Tipo di periferica"
        '
        'lblHrdProvider
        '
        Me.lblHrdProvider.AutoSize = True
        Me.lblHrdProvider.Location = New System.Drawing.Point(62, 59)
        Me.lblHrdProvider.Name = "lblHrdProvider"
        Me.lblHrdProvider.Size = New System.Drawing.Size(56, 13)
        Me.lblHrdProvider.TabIndex = 3
        Me.lblHrdProvider.Tag = ""
        Me.lblHrdProvider.Text = "Produttore"
        '
        'lblHrdVersion
        '
        Me.lblHrdVersion.AutoSize = True
        Me.lblHrdVersion.Location = New System.Drawing.Point(62, 92)
        Me.lblHrdVersion.Name = "lblHrdVersion"
        Me.lblHrdVersion.Size = New System.Drawing.Size(48, 13)
        Me.lblHrdVersion.TabIndex = 4
        Me.lblHrdVersion.Tag = ""
        Me.lblHrdVersion.Text = "Versione"
        '
        'lblHrdDate
        '
        Me.lblHrdDate.AutoSize = True
        Me.lblHrdDate.Location = New System.Drawing.Point(62, 123)
        Me.lblHrdDate.Name = "lblHrdDate"
        Me.lblHrdDate.Size = New System.Drawing.Size(30, 13)
        Me.lblHrdDate.TabIndex = 5
        Me.lblHrdDate.Tag = ""
        Me.lblHrdDate.Text = "Data"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(159, 26)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(39, 13)
        Me.lblType.TabIndex = 6
        Me.lblType.Text = "Label5"
        '
        'lblProvider
        '
        Me.lblProvider.AutoSize = True
        Me.lblProvider.Location = New System.Drawing.Point(159, 59)
        Me.lblProvider.Name = "lblProvider"
        Me.lblProvider.Size = New System.Drawing.Size(39, 13)
        Me.lblProvider.TabIndex = 7
        Me.lblProvider.Text = "Label5"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(159, 92)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(39, 13)
        Me.lblVersion.TabIndex = 8
        Me.lblVersion.Text = "Label5"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(159, 123)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(39, 13)
        Me.lblDate.TabIndex = 9
        Me.lblDate.Text = "Label5"
        '
        'drvIcon
        '
        Me.drvIcon.Location = New System.Drawing.Point(12, 12)
        Me.drvIcon.Name = "drvIcon"
        Me.drvIcon.Size = New System.Drawing.Size(36, 35)
        Me.drvIcon.TabIndex = 11
        Me.drvIcon.TabStop = False
        '
        'pictureComp
        '
        Me.pictureComp.Location = New System.Drawing.Point(12, 147)
        Me.pictureComp.Name = "pictureComp"
        Me.pictureComp.Size = New System.Drawing.Size(26, 22)
        Me.pictureComp.TabIndex = 12
        Me.pictureComp.TabStop = False
        '
        'lblComp
        '
        Me.lblComp.AutoSize = True
        Me.lblComp.Location = New System.Drawing.Point(62, 156)
        Me.lblComp.Name = "lblComp"
        Me.lblComp.Size = New System.Drawing.Size(39, 13)
        Me.lblComp.TabIndex = 13
        Me.lblComp.Text = "Label5"
        '
        'lblFileCount
        '
        Me.lblFileCount.AutoSize = True
        Me.lblFileCount.Location = New System.Drawing.Point(12, 409)
        Me.lblFileCount.Name = "lblFileCount"
        Me.lblFileCount.Size = New System.Drawing.Size(39, 13)
        Me.lblFileCount.TabIndex = 14
        Me.lblFileCount.Text = "Label5"
        '
        'treeList
        '
        Me.treeList.Location = New System.Drawing.Point(15, 187)
        Me.treeList.Name = "treeList"
        Me.treeList.Size = New System.Drawing.Size(384, 202)
        Me.treeList.TabIndex = 15
        '
        'advinfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 438)
        Me.Controls.Add(Me.treeList)
        Me.Controls.Add(Me.lblFileCount)
        Me.Controls.Add(Me.lblComp)
        Me.Controls.Add(Me.pictureComp)
        Me.Controls.Add(Me.drvIcon)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblProvider)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblHrdDate)
        Me.Controls.Add(Me.lblHrdVersion)
        Me.Controls.Add(Me.lblHrdProvider)
        Me.Controls.Add(Me.lblHrdType)
        Me.Controls.Add(Me.okButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "advinfo"
        Me.Text = "advinfo"
        CType(Me.drvIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureComp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents okButton As System.Windows.Forms.Button
    Friend WithEvents lblHrdType As System.Windows.Forms.Label
    Friend WithEvents lblHrdProvider As System.Windows.Forms.Label
    Friend WithEvents lblHrdVersion As System.Windows.Forms.Label
    Friend WithEvents lblHrdDate As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblProvider As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents drvIcon As System.Windows.Forms.PictureBox
    Friend WithEvents pictureComp As System.Windows.Forms.PictureBox
    Friend WithEvents lblComp As System.Windows.Forms.Label
    Friend WithEvents lblFileCount As System.Windows.Forms.Label
    Friend WithEvents treeList As System.Windows.Forms.TreeView
End Class
