''' <summary>
''' Shows details of the hardware item currently selected in frmmain: on load it borrows frmmain's
''' message strings and image list, takes the selected hardware, then fills labels, a compatibility
''' icon and a tree of driver files. Any exception in either step is swallowed, so a failure leaves
''' the form partly filled rather than closing it.
''' </summary>
Public Class advinfo
    Private msgstrings As Generic.Dictionary(Of String, String)
    Private hrd As DriverCore.Hardware

    ''' <summary>
    ''' If this fails, msgstrings stays Nothing, so the first string lookup in ShowDrvInfo throws
    ''' and every later field is left blank.
    ''' </summary>
    Private Sub InitializeObjects()
        Try
            msgstrings = frmmain.GetMsgStrings
            treeList.ImageList = frmmain.ImageList1
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ShowDrvInfo()
        Dim f As Parser.INFParser.InfFile
        Dim node As TreeNode

        Try
            Me.Text = hrd.Description
            frmmain.LangManager.LoadFormControls(Me)

            lblType.Text = hrd.HDClass.ClassDescription
            lblProvider.Text = hrd.DriverProvider
            lblVersion.Text = hrd.DriverVersion
            lblDate.Text = hrd.DriverDate

            'Comp
            Select Case hrd.GetCompatibilityLevel
                ' Only full and partial levels are handled; any other level leaves pictureComp and
                ' lblComp unchanged.
                Case DriverCore.Hardware.HardwareCompatibilityLevel.Cmp_Full
                    pictureComp.Image = frmmain.ImageList1.Images(5)
                    lblComp.Text = msgstrings("COMPFULL")
                Case DriverCore.Hardware.HardwareCompatibilityLevel.Cmp_Partial
                    pictureComp.Image = frmmain.ImageList1.Images(6)
                    lblComp.Text = msgstrings("COMPPART")
            End Select

            If hrd.HDClass.ClassIcon IsNot Nothing Then _
                drvIcon.Image = hrd.HDClass.ClassIcon.ToBitmap

            ' With three driver files this shows "3" directly followed by the FILEFOUND text.
            lblFileCount.Text = hrd.DriverFiles.Count & msgstrings("FILEFOUND")

            If hrd.DriverFiles.Count = 0 Then Return

            ' Found files get icon 8, files not found but IsRight get icon 9, all others get icon
            ' 7 and show Name instead of CompleteName.
            For Each f In hrd.DriverFiles
                If f.Found Then
                    node = treeList.Nodes.Add(f.CompleteName)
                    node.ImageIndex = 8
                ElseIf f.IsRight Then
                    node = treeList.Nodes.Add(f.CompleteName)
                    node.ImageIndex = 9
                Else
                    node = treeList.Nodes.Add(f.Name)
                    node.ImageIndex = 7
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' hrd must be set before ShowDrvInfo, which reads it throughout.
    ''' </summary>
    Private Sub advinfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeObjects()
        hrd = frmmain.currDrvSelected
        ShowDrvInfo()
    End Sub

    Private Sub okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okButton.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
