Imports LanguageManager
Imports DriverCore
Imports Parser

''' <summary>
''' Form principale dell'applicazione.
''' </summary>
Public Class frmmain

    ''' <summary>
    ''' All enumerated devices, whatever the current filter.
    ''' </summary>
    Dim m_hardware As List(Of Hardware) 'Lista delle periferiche totali processate
    ''' <summary>
    ''' The devices currently in the tree, in the same order as the top-level nodes.
    ''' </summary>
    Dim m_visiblehard As List(Of Hardware) 'Lista delle periferiche visibili nella treeview
    Dim msgstrings As Dictionary(Of String, String) 'Dizionario contenente le stringhe
    Dim drvloading As Boolean = False
    Dim languageman As LReader 'Oggetto gestore della lingua
    Public currDrvSelected As Hardware 'Periferica selezionata
    Public infP As INFParser

    'Proprietà
    Public ReadOnly Property GetHardwareList() As List(Of Hardware)
        Get
            ' Returns only the devices shown under the current filter, not every enumerated
            ' device.
            Return m_visiblehard
        End Get
    End Property

    Public ReadOnly Property GetMsgStrings() As Dictionary(Of String, String)
        Get
            Return msgstrings
        End Get
    End Property

    Private Sub LoadMsgStrings()
        msgstrings = New Dictionary(Of String, String)
        With msgstrings
            .Add("FRMMAIN", "Prompt Drivers Backup")
            .Add("DRVFOUND", "    periferiche trovate")
            .Add("DRVPROC", "    periferiche processate")
            .Add("EXITMESSAGE", "Grazie per aver usato questo programma!")
            .Add("NOHARDWARE", "Il programma potrebbe essere incompatibile con questa versione di Windows. Contattare l'autore per tentare di risolvere il problema.")
            .Add("NOADMIN", "Prompt Drivers Backup ha bisogno di essere eseguito in modalitא amministratore per essere eseguito. Riavviare l'applicazione")
            .Add("COMPFULL", "Questo driver ט pienamente compatibile ad essere trasportato")
            .Add("COMPPART", "Questo driver puע presentare problemi nel momento della reinstallazione.")
            .Add("FILEFOUND", "    file trovati")
            .Add("BADDIR", "La directory selezionata non ט esistente. Selezionarne un'altra")
            .Add("MEMAVAIL", "  Kbytes di memoria disponibile")
            .Add("BACKSTARTED", "Backup iniziato alle ")
            .Add("PROCESSING", "Salvataggio del driver ")
            .Add("CANTCOPYDIR", "Impossibile creare la directory ")
            .Add("CANTCOPYFILE", "Impossibile copiare il file ")
            .Add("DRVCOPYABORT", "Copia del driver annullata.")
            .Add("BACKUPFINISHED", "Backup completato ")
            .Add("FILENOTFOUND", "File non trovato ")
            .Add("FILECOPIED", "File copiato con successo ")
            .Add("FILESCOPIED", "Files copiati ")
            .Add("DRIVERCOPYSUCCESS", "Driver copiato con successo.")
            .Add("NOFILES", "Nessun file trovato per il driver")
            .Add("BACKUPERROR", "Errore durante il processo di backup. Impossibile copiare i drivers")
            .Add("SHOWLOG", "Mostrare la descrizione delle operazioni?")
            .Add("CANNOTLOG", "Impossibile trovare un programma per aprire il file log.")
            .Add("DRVSELECTED", "     periferiche selezionate")
            .Add("DRVCOPIED", "     drivers salvati")
            .Add("QUESTION", "Domanda")
            .Add("BUGREPORT", "Problema")
            .Add("NOSENDER", "Inserire il nome del mittente")
            .Add("NOSMPTPROVIDER", "Inserire il nome del proprio provider SMPT")
            .Add("NOMSG", "Inserire il messaggio")
            .Add("MAILSENDING", "Invio dell' e-mail in corso.....")
            .Add("CANTSENDMAIL", "Impossibile inviare l'email. Controllare le impostazioni.")
            .Add("MAILSENDED", "Messaggio inviato con successo.")
        End With

    End Sub

    Public ReadOnly Property LangManager() As LReader
        Get
            Return languageman
        End Get
    End Property

    ''' <summary>
    ''' Carica tutte le stringhe caricate tramite file di linguaggio XML
    ''' </summary>
    ''' <remarks>Carica tutte le stringhe caricate tramite file di linguaggio XML</remarks>
    Private Function InitializeObjects() As Boolean
        Try
            ' The language file is named after the current culture, for example it-IT gives "<app
            ' folder>\it-IT.xml". If that file is missing, en-US.xml is used.
            Dim langfile As String = My.Application.Info.DirectoryPath & "\" & My.Application.Culture.Name & ".xml"
            If System.IO.File.Exists(langfile) = False Then
                langfile = My.Application.Info.DirectoryPath & "\" & "en-US.xml"
            End If
            languageman = New LReader(langfile)
            ' The strings from the language file replace the dictionary, and all later message
            ' lookups use them.
            msgstrings = languageman.Strings
            languageman.LoadFormControls(Me)
            ' Menu captions are looked up by control Name. A missing key throws, which the Catch
            ' treats like a missing language file, so the application exits.
            mnuBackup.Text = msgstrings(mnuBackup.Name)
            mnuRefreshList.Text = msgstrings(mnuRefreshList.Name)
            mnuExit.Text = msgstrings(mnuExit.Name)
            mnuSelectAll.Text = msgstrings(mnuSelectAll.Name)
            mnuUnSelectAll.Text = msgstrings(mnuUnSelectAll.Name)
            mnuExpand.Text = msgstrings(mnuExpand.Name)
            mnuCollapse.Text = msgstrings(mnuCollapse.Name)
            mnuSendMail.Text = msgstrings(mnuSendMail.Name)
            mnuOnLineHelp.Text = msgstrings(mnuOnLineHelp.Name)
            drvInfo.Text = msgstrings("drvInfo")
            Return True
        Catch ex As Exception
            ' The text is fixed in two languages because no language strings could be loaded.
            MsgBox("Prompt Drivers Backup cannot locate a Language File\DriverBackup non puע trovare alcun file di linguaggio", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enumera le periferiche nel computer
    ''' </summary>
    Private Sub EnumHardware()
        Dim index As Integer = 0

        m_hardware = New List(Of Hardware)
        Dim m_provs As List(Of HardwareClass) = DriverCore.EnumHardwareClasses(Me.Handle)
        For Each Hclasses As HardwareClass In m_provs
            For Each Hard As Hardware In Hclasses.HardwareCollection
                ' Every device starts selected, matching the checked nodes that LoadHardwareList
                ' creates.
                Hard.Selected = True
                m_hardware.Add(Hard)
            Next
        Next
        progbar.Maximum = m_hardware.Count
        progbar.Value = 0
        progbar.Visible = True
        Dim current_inf As INFParser
        For Each h As Hardware In m_hardware
            current_inf = INFParser.LoadFile(h.INFPath, Nothing)
            If current_inf Is Nothing = False Then
                h.DriverFiles = current_inf.GetInstallationFiles(h.INFSection, Nothing)
            End If
            ' If the INF cannot be parsed, a new list is created so the INF entry can still be
            ' added.
            If h.DriverFiles Is Nothing Then h.DriverFiles = New List(Of INFParser.InfFile)
            ' The INF file is always added to the device's file list, so it is listed and saved
            ' even when the parser finds no installation files or the INF cannot be loaded.
            h.DriverFiles.Add(New INFParser.InfFile(h.INFName, h.INFPath, Nothing, True, True))
            ' The bar advances once per device, as its INF is processed.
            progbar.Value = index
            index += 1
        Next
        progbar.Visible = False
    End Sub

    ''' <summary>
    ''' Carica la lista delle periferiche nella treeview. Effettua un filtro approssimativo delle periferiche
    ''' </summary>
    Private Sub LoadHardwareList(ByVal Prov As Provider)
        ' Keeps hardlist_AfterCheck from writing selections while nodes are created and checked
        ' below.
        drvloading = True
        m_visiblehard = New List(Of Hardware)
        hardlist.Nodes.Clear()
        Dim currimg As Integer
        For Each h As Hardware In m_hardware
            ' Image 5 marks a driver that can be fully moved, image 6 one that may have problems
            ' on reinstallation.
            If h.GetCompatibilityLevel = Hardware.HardwareCompatibilityLevel.Cmp_Full Then
                currimg = 5
            Else
                currimg = 6
            End If
            If Prov = Provider.AllProviders Then
                Dim nd As TreeNode = hardlist.Nodes.Add(h.Description, h.Description, currimg)
                LoadSubNodes(nd, h)
                nd.Checked = True
                m_visiblehard.Add(h)
            Else
                If h.ProgProvider = Prov Then
                    Dim newnode As TreeNode = hardlist.Nodes.Add(h.Description, h.Description, currimg)
                    LoadSubNodes(newnode, h)
                    newnode.Checked = True
                    m_visiblehard.Add(h)
                End If
            End If
        Next
        ' This message also appears when a provider filter matches no devices.
        If m_visiblehard.Count = 0 Then
            MsgBox(msgstrings("NOHARDWARE"), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        End If
        ' The count goes before the DRVFOUND string from the language file. For example, 12
        ' devices shows "12" followed by that text.
        drvcount.Text = CStr(m_visiblehard.Count) + msgstrings("DRVFOUND")
        drvloading = False
    End Sub

    ''' <summary>
    ''' Carica i nodi contenenti i files relativi al driver
    ''' </summary>
    ''' <param name="CurrNode">Nodo padre della periferica corrente</param>
    ''' <param name="Hrd">Periferica corrente</param>
    Private Sub LoadSubNodes(ByRef CurrNode As TreeNode, ByRef Hrd As Hardware)
        Dim nd As TreeNode
        For Each c As INFParser.InfFile In Hrd.DriverFiles
            ' Images: 8 for a file that is found and right, 9 for a found file that is not right,
            ' 7 for a file that is not found. Files that are not found show Name instead of
            ' CompleteName.
            If c.Found = True Then
                If c.IsRight = True Then
                    nd = CurrNode.Nodes.Add(c.CompleteName)
                    nd.ImageIndex = 8
                Else
                    nd = CurrNode.Nodes.Add(c.CompleteName)
                    nd.ImageIndex = 9
                End If
            Else
                nd = CurrNode.Nodes.Add(c.Name)
                nd.ImageIndex = 7
            End If
        Next
    End Sub

    Private Sub frmmain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try
            ' Tests the My.Forms backing field instead of advinfo itself, because reading the
            ' default instance would create a new form just to dispose it.
            If My.Forms.m_advinfo Is Nothing = False Then advinfo.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AppClose(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            RemoveHandler FormClosing, AddressOf AppClose
            ' Only direct children of the form get handlers, the same set frmmain_Load registered.
            For Each ctrl As Control In Me.Controls
                RemoveHandler ctrl.MouseMove, AddressOf Me.ControlsMouseMove

            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Controlla l'accesso in "modalitא Amministratore" dell'Utente corrente
    ''' </summary>
    ''' <returns>TRUE se l'Utente ٠amministratore, altrimenti FALSE</returns>
    Private Function CheckControlAccess() As Boolean
        Try
            Dim WinPr As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent)
            ' Any failure is treated as not being an administrator. Under UAC a non-elevated token
            ' does not report this role.
            Return WinPr.IsInRole("BUILTIN\Administrators")
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If InitializeObjects() = False Then
            Application.Exit()
        Else
            'Se c'e' -CMPOff evita il controllo dell'accesso amministratore
            If My.Application.CommandLineArgs.Count > 0 AndAlso My.Application.CommandLineArgs(0) = "-CMPOff" Then
            ElseIf Me.CheckControlAccess() = False Then
                MsgBox(msgstrings("NOADMIN"), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
                Application.Exit()
                Exit Sub
            End If
            ' Handlers are attached only after the language and access checks pass. AppClose
            ' removes the same handlers.
            AddHandler FormClosing, AddressOf AppClose
            For Each ctrl As Control In Me.Controls
                AddHandler ctrl.MouseMove, AddressOf Me.ControlsMouseMove
            Next
        End If
    End Sub

    ''' <summary>
    ''' Carica tutte le periferiche trovate
    ''' </summary>
    Private Sub cmdListAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListAll.Click
        Me.LoadHardwareList(Provider.AllProviders)
    End Sub

    ''' <summary>
    ''' Carica tutte le periferiche di Microsoft
    ''' </summary>
    Private Sub cmdListMicrosoft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListMicrosoft.Click
        Me.LoadHardwareList(Provider.Microsoft)
    End Sub

    ''' <summary>
    ''' Carica tutte le periferiche di Provider non-Microsoft
    ''' </summary>
    Private Sub cmdListOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListOther.Click
        Me.LoadHardwareList(Provider.Other)
    End Sub

    Private Sub ControlsMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Shows the hovered control's Tag as its description. Controls with no Tag clear the
        ' label.
        Me.descLabel.Text = CType(sender, Control).Tag
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Libera tutte le risorse
        GC.Collect()
    End Sub

    Private Sub frmmain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Comincia la ricerca delle periferiche
        Me.EnumHardware()
        ' Runs on Shown rather than Load so the form and its progress bar are visible while
        ' devices are enumerated on the UI thread.
        Me.LoadHardwareList(Provider.AllProviders)
    End Sub

    Private Sub lblAdvInfo_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAdvInfo.LinkClicked
        If Me.currDrvSelected Is Nothing = False Then
            ' The details form opens only after a device node has been clicked.
            advinfo.Show()
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        MsgBox(msgstrings("EXITMESSAGE"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
        Application.Exit()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        frmsave.Show()
    End Sub

    Private Sub hardlist_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles hardlist.AfterCheck
        ' AfterCheck fires for every node checked while the list is being built, before that
        ' device is added to m_visiblehard, so writes are skipped until loading ends.
        If drvloading = True Then Exit Sub
        If e.Node.Level = 0 Then
            ' Top-level node index equals the device's position in m_visiblehard, because
            ' LoadHardwareList adds each node and its list entry together and in the same order.
            ' Any sorting or insertion of nodes would break this mapping.
            m_visiblehard.Item(e.Node.Index).Selected = e.Node.Checked
        End If
    End Sub

    Private Sub hardlist_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles hardlist.NodeMouseClick
        If e.Node.Level = 0 Then
            ' Relies on the same node index to list position mapping as hardlist_AfterCheck.
            Dim curr As Hardware = m_visiblehard.Item(e.Node.Index)
            currDrvSelected = curr
            drvInfo.Text = curr.DriverProvider & "  " & curr.DriverDate & "   " & curr.DriverVersion
            ' The status icon copies the node's compatibility icon.
            drvInfo.Image = ImageList1.Images(e.Node.ImageIndex)
        End If
    End Sub

    Private Sub mnuSendMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendMail.Click
        sendmail.Show()
    End Sub

    Private Sub mnuInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub hardlist_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles hardlist.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            popupMenu.Show(hardlist, e.Location)
        End If

    End Sub

    Private Sub EspandiAlberoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        hardlist.ExpandAll()
    End Sub

    Private Sub ComprimiAlberoPerifericheToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        hardlist.CollapseAll()
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        For Each nd As TreeNode In hardlist.Nodes
            nd.Checked = True
        Next
    End Sub

    Private Sub mnuUnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSelectAll.Click
        For Each nd As TreeNode In hardlist.Nodes
            nd.Checked = False
        Next
    End Sub

    Private Sub mnuExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpand.Click
        hardlist.ExpandAll()
    End Sub

    Private Sub mnuCollapse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCollapse.Click
        hardlist.CollapseAll()
    End Sub
    Private Sub mnuBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackup.Click
        frmsave.Show()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        MsgBox(msgstrings("EXITMESSAGE"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
        Application.Exit()
    End Sub

    Private Sub mnuRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefreshList.Click
        ' Refreshing re-reads all devices, selects all of them again and resets the filter to all
        ' providers.
        Me.EnumHardware()
        Me.LoadHardwareList(Provider.AllProviders)
    End Sub

    Private Sub mnuOnLineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnLineHelp.Click
        Dim fileToFind As String
        ' The help page is looked up by culture, for example "<app folder>\Help\it-IT\Help.htm".
        ' The en-US page is the fallback. If neither exists, nothing opens.
        fileToFind = My.Application.Info.DirectoryPath & "\Help\" & My.Application.Culture.Name & "\Help.htm"
        If System.IO.File.Exists(fileToFind) = False Then
            fileToFind = My.Application.Info.DirectoryPath & "\Help\en-US\Help.htm"
            If System.IO.File.Exists(fileToFind) = True Then
                OpenShellFile(Me.Handle, fileToFind)
            End If
        Else
            OpenShellFile(Me.Handle, fileToFind)
        End If
    End Sub

End Class
