<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsave
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmsave))
        Me.barStatus = New System.Windows.Forms.ProgressBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.systemVer = New System.Windows.Forms.Label()
        Me.fldBrowse = New System.Windows.Forms.FolderBrowserDialog()
        Me.treeLog = New System.Windows.Forms.TreeView()
        Me.lblDrvSelected = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'barStatus
        '
        Me.barStatus.Location = New System.Drawing.Point(15, 307)
        Me.barStatus.Name = "barStatus"
        Me.barStatus.Size = New System.Drawing.Size(533, 22)
        Me.barStatus.TabIndex = 0
        Me.barStatus.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(434, 344)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(114, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Avvia il Backup"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(310, 344)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 24)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Annulla"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'systemVer
        '
        Me.systemVer.AutoSize = True
        Me.systemVer.Location = New System.Drawing.Point(12, 9)
        Me.systemVer.Name = "systemVer"
        Me.systemVer.Size = New System.Drawing.Size(39, 13)
        Me.systemVer.TabIndex = 4
        Me.systemVer.Text = "Label1"
        '
        'treeLog
        '
        Me.treeLog.Location = New System.Drawing.Point(15, 35)
        Me.treeLog.Name = "treeLog"
        Me.treeLog.Size = New System.Drawing.Size(533, 256)
        Me.treeLog.TabIndex = 6
        '
        'lblDrvSelected
        '
        Me.lblDrvSelected.AutoSize = True
        Me.lblDrvSelected.Location = New System.Drawing.Point(12, 344)
        Me.lblDrvSelected.Name = "lblDrvSelected"
        Me.lblDrvSelected.Size = New System.Drawing.Size(0, 13)
        Me.lblDrvSelected.TabIndex = 7
        '
        'frmsave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 377)
        Me.Controls.Add(Me.lblDrvSelected)
        Me.Controls.Add(Me.treeLog)
        Me.Controls.Add(Me.systemVer)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.barStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmsave"
        Me.Tag = ""
        Me.Text = "Backup Drivers"
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub

    Friend WithEvents barStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents systemVer As System.Windows.Forms.Label
    Friend WithEvents fldBrowse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents treeLog As System.Windows.Forms.TreeView
    Friend WithEvents lblDrvSelected As System.Windows.Forms.Label
End Class
