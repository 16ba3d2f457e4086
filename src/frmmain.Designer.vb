<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuDrivers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBackup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRefreshList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSendMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOnLineHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.statusbar = New System.Windows.Forms.StatusStrip
        Me.descLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.drvInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.progbar = New System.Windows.Forms.ToolStripProgressBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdListAll = New System.Windows.Forms.Button
        Me.cmdListMicrosoft = New System.Windows.Forms.Button
        Me.cmdListOther = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.drvcount = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.lblAdvInfo = New System.Windows.Forms.LinkLabel
        Me.hardlist = New System.Windows.Forms.TreeView
        Me.popupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUnSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExpand = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCollapse = New System.Windows.Forms.ToolStripMenuItem
        Me.skinEngine1 = New Sunisoft.IrisSkin.SkinEngine(CType(Me, System.ComponentModel.Component))
        Me.MenuStrip1.SuspendLayout()
        Me.statusbar.SuspendLayout()
        Me.popupMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDrivers, Me.mnuSendMail, Me.mnuOnLineHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(706, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Tag = "Menu of Prompt Drivers Backup"
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuDrivers
        '
        Me.mnuDrivers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBackup, Me.ToolStripMenuItem1, Me.mnuRefreshList, Me.ToolStripMenuItem2, Me.mnuExit})
        Me.mnuDrivers.Name = "mnuDrivers"
        Me.mnuDrivers.Size = New System.Drawing.Size(53, 20)
        Me.mnuDrivers.Text = "Drivers"
        '
        'mnuBackup
        '
        Me.mnuBackup.Image = CType(resources.GetObject("mnuBackup.Image"), System.Drawing.Image)
        Me.mnuBackup.Name = "mnuBackup"
        Me.mnuBackup.Size = New System.Drawing.Size(218, 22)
        Me.mnuBackup.Text = "Salva i drivers..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(215, 6)
        '
        'mnuRefreshList
        '
        Me.mnuRefreshList.Image = CType(resources.GetObject("mnuRefreshList.Image"), System.Drawing.Image)
        Me.mnuRefreshList.Name = "mnuRefreshList"
        Me.mnuRefreshList.Size = New System.Drawing.Size(218, 22)
        Me.mnuRefreshList.Text = "Aggiorna elenco"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(215, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Image = CType(resources.GetObject("mnuExit.Image"), System.Drawing.Image)
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(218, 22)
        Me.mnuExit.Text = "Esci da Prompt Drivers Backup"
        '
        'mnuSendMail
        '
        Me.mnuSendMail.Name = "mnuSendMail"
        Me.mnuSendMail.Size = New System.Drawing.Size(128, 20)
        Me.mnuSendMail.Text = "Scrivi all'autore"
        '
        'mnuOnLineHelp
        '
        Me.mnuOnLineHelp.Name = "mnuOnLineHelp"
        Me.mnuOnLineHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuOnLineHelp.Text = "Guida"
        '
        'statusbar
        '
        Me.statusbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.descLabel, Me.drvInfo, Me.progbar})
        Me.statusbar.Location = New System.Drawing.Point(0, 502)
        Me.statusbar.Name = "statusbar"
        Me.statusbar.Size = New System.Drawing.Size(706, 22)
        Me.statusbar.TabIndex = 2
        Me.statusbar.Tag = "Barra delle informazioni"
        Me.statusbar.Text = "StatusStrip1"
        '
        'descLabel
        '
        Me.descLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.descLabel.Image = CType(resources.GetObject("descLabel.Image"), System.Drawing.Image)
        Me.descLabel.Name = "descLabel"
        Me.descLabel.Size = New System.Drawing.Size(127, 17)
        Me.descLabel.Text = "ToolStripStatusLabel1"
        '
        'drvInfo
        '
        Me.drvInfo.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.drvInfo.Image = CType(resources.GetObject("drvInfo.Image"), System.Drawing.Image)
        Me.drvInfo.Name = "drvInfo"
        Me.drvInfo.Size = New System.Drawing.Size(146, 17)
        Me.drvInfo.Text = "Nessun driver selezionato"
        '
        'progbar
        '
        Me.progbar.Name = "progbar"
        Me.progbar.Size = New System.Drawing.Size(100, 16)
        Me.progbar.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "information-2.ico")
        Me.ImageList1.Images.SetKeyName(4, "treeview add.ico")
        Me.ImageList1.Images.SetKeyName(5, "ok.ico")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "cancel.ico")
        Me.ImageList1.Images.SetKeyName(8, "file new.ico")
        Me.ImageList1.Images.SetKeyName(9, "filenotright.bmp")
        Me.ImageList1.Images.SetKeyName(10, "save.ico")
        '
        'cmdListAll
        '
        Me.cmdListAll.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdListAll.Image = CType(resources.GetObject("cmdListAll.Image"), System.Drawing.Image)
        Me.cmdListAll.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdListAll.Location = New System.Drawing.Point(28, 40)
        Me.cmdListAll.Name = "cmdListAll"
        Me.cmdListAll.Size = New System.Drawing.Size(79, 29)
        Me.cmdListAll.TabIndex = 4
        Me.cmdListAll.Tag = "Lista tutte le periferiche"
        Me.cmdListAll.Text = "Tutte"
        Me.cmdListAll.UseVisualStyleBackColor = False
        '
        'cmdListMicrosoft
        '
        Me.cmdListMicrosoft.BackColor = System.Drawing.Color.White
        Me.cmdListMicrosoft.Image = CType(resources.GetObject("cmdListMicrosoft.Image"), System.Drawing.Image)
        Me.cmdListMicrosoft.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdListMicrosoft.Location = New System.Drawing.Point(126, 40)
        Me.cmdListMicrosoft.Name = "cmdListMicrosoft"
        Me.cmdListMicrosoft.Size = New System.Drawing.Size(79, 29)
        Me.cmdListMicrosoft.TabIndex = 5
        Me.cmdListMicrosoft.Tag = "Lista solo le periferiche con driver Microsoft"
        Me.cmdListMicrosoft.Text = "Microsoft"
        Me.cmdListMicrosoft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdListMicrosoft.UseVisualStyleBackColor = False
        '
        'cmdListOther
        '
        Me.cmdListOther.BackColor = System.Drawing.Color.White
        Me.cmdListOther.Image = CType(resources.GetObject("cmdListOther.Image"), System.Drawing.Image)
        Me.cmdListOther.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdListOther.Location = New System.Drawing.Point(224, 40)
        Me.cmdListOther.Name = "cmdListOther"
        Me.cmdListOther.Size = New System.Drawing.Size(78, 29)
        Me.cmdListOther.TabIndex = 6
        Me.cmdListOther.Tag = "Lista le periferiche con driver Non-Microsoft"
        Me.cmdListOther.Text = "Altri"
        Me.cmdListOther.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(559, 464)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(118, 26)
        Me.cmdSave.TabIndex = 9
        Me.cmdSave.Tag = "Salva i drivers in una directory"
        Me.cmdSave.Text = "Salva drivers..."
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'drvcount
        '
        Me.drvcount.AutoSize = True
        Me.drvcount.Location = New System.Drawing.Point(556, 51)
        Me.drvcount.Name = "drvcount"
        Me.drvcount.Size = New System.Drawing.Size(39, 13)
        Me.drvcount.TabIndex = 10
        Me.drvcount.Tag = "Drivers trovati sul computer locale"
        Me.drvcount.Text = "Label1"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(479, 464)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(74, 26)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.Tag = "Chiude l'applicazione"
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblAdvInfo
        '
        Me.lblAdvInfo.AutoSize = True
        Me.lblAdvInfo.Location = New System.Drawing.Point(25, 471)
        Me.lblAdvInfo.Name = "lblAdvInfo"
        Me.lblAdvInfo.Size = New System.Drawing.Size(357, 13)
        Me.lblAdvInfo.TabIndex = 13
        Me.lblAdvInfo.TabStop = True
        Me.lblAdvInfo.Tag = "Informazioni sul driver selezionato"
        Me.lblAdvInfo.Text = "Fai un clic qui per vedere informazioni piש dettagliate sul driver selezionato"
        '
        'hardlist
        '
        Me.hardlist.CheckBoxes = True
        Me.hardlist.ImageIndex = 0
        Me.hardlist.ImageList = Me.ImageList1
        Me.hardlist.Location = New System.Drawing.Point(28, 75)
        Me.hardlist.Name = "hardlist"
        Me.hardlist.SelectedImageIndex = 4
        Me.hardlist.Size = New System.Drawing.Size(649, 373)
        Me.hardlist.TabIndex = 14
        Me.hardlist.TabStop = False
        Me.hardlist.Tag = "Lista dei drivers trovati sul computer"
        '
        'popupMenu
        '
        Me.popupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAll, Me.mnuUnSelectAll, Me.ToolStripMenuItem6, Me.mnuExpand, Me.mnuCollapse})
        Me.popupMenu.Name = "popupMenu"
        Me.popupMenu.Size = New System.Drawing.Size(234, 98)
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Size = New System.Drawing.Size(233, 22)
        Me.mnuSelectAll.Text = "Seleziona tutto"
        '
        'mnuUnSelectAll
        '
        Me.mnuUnSelectAll.Name = "mnuUnSelectAll"
        Me.mnuUnSelectAll.Size = New System.Drawing.Size(233, 22)
        Me.mnuUnSelectAll.Text = "Deseleziona tutto"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(230, 6)
        '
        'mnuExpand
        '
        Me.mnuExpand.Name = "mnuExpand"
        Me.mnuExpand.Size = New System.Drawing.Size(233, 22)
        Me.mnuExpand.Text = "Espandi l'albero delle periferiche"
        '
        'mnuCollapse
        '
        Me.mnuCollapse.Name = "mnuCollapse"
        Me.mnuCollapse.Size = New System.Drawing.Size(233, 22)
        Me.mnuCollapse.Text = "Comprimi l'albero delle periferiche"
        '
        'skinEngine1
        '
        Me.skinEngine1.SerialNumber = "YOUR_IRISSKIN_SERIAL_NUMBER"
        Me.skinEngine1.SkinFile = "C:\Program Files\IrisSkin\Skins\Longhorn\Longhorn.ssk"
        Me.skinEngine1.SkinStreamMain = CType(resources.GetObject("skinEngine1.SkinStreamMain"), System.IO.Stream)
        '
        'frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 524)
        Me.Controls.Add(Me.hardlist)
        Me.Controls.Add(Me.lblAdvInfo)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.drvcount)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdListMicrosoft)
        Me.Controls.Add(Me.cmdListOther)
        Me.Controls.Add(Me.cmdListAll)
        Me.Controls.Add(Me.statusbar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmmain"
        Me.Tag = "Trascina il mouse su un controllo per vedere la descrizione"
        Me.Text = "Prompt Drivers Backup"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.statusbar.ResumeLayout(False)
        Me.statusbar.PerformLayout()
        Me.popupMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents statusbar As System.Windows.Forms.StatusStrip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuDrivers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRefreshList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnLineHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdListAll As System.Windows.Forms.Button
    Friend WithEvents cmdListMicrosoft As System.Windows.Forms.Button
    Friend WithEvents cmdListOther As System.Windows.Forms.Button
    Friend WithEvents descLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents drvcount As System.Windows.Forms.Label
    Friend WithEvents drvInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents progbar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblAdvInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents hardlist As System.Windows.Forms.TreeView
    Friend WithEvents popupMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExpand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCollapse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents skinEngine1 As Sunisoft.IrisSkin.SkinEngine

End Class
