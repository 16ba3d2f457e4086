' Lists the selected hardware devices in a tree and copies each one's driver files into a
' per-computer folder under a directory the user picks. On load it takes the message strings and
' the hardware list from frmmain. Button1 checks the chosen folder and calls Backup. Backup builds
' the root folder, creates one subfolder per selected device, copies found files through CpFile
' and marks tree nodes with status icons. Log lines are gathered in memory and written to disk in
' the Finally block, but only once the root folder exists.
Imports DriverCore
Imports System.IO

Public Class frmsave

    ''' <summary>
    ''' Looked up by key everywhere, so every key used in this form must be present or the lookup
    ''' throws.
    ''' </summary>
    Private msgstrings As Dictionary(Of String, String) ' Stringhe
    Private hrdlist As List(Of Hardware) ' Lista dispositivi da backuppare
    ''' <summary>
    ''' Stays Nothing until the backup root folder exists, and the Finally block in Backup writes
    ''' the log only when it is set.
    ''' </summary>
    Private logfile As String = Nothing


    Private Sub InitializeObjects()
        Try
            frmmain.LangManager.LoadFormControls(Me)
            treeLog.ImageList = frmmain.ImageList1
            hrdlist = frmmain.GetHardwareList

            Dim nodeselected As Integer ' Numero dispositivi selezionati

            ' Only selected devices get a node. Each node uses the description as both key and
            ' text, with image 10.
            For Each drv As Hardware In hrdlist
                If Not drv.Selected Then Continue For
                treeLog.Nodes.Add(drv.Description, drv.Description, 10)
                nodeselected += 1
            Next

            ' With nothing selected the backup button is disabled, so Backup cannot start on an
            ' empty selection.
            If nodeselected = 0 Then
                MsgBox(msgstrings("NODRVSELECTED"), MsgBoxStyle.Exclamation)
                Button1.Enabled = False

            Else
                Button1.Enabled = True

            End If

            lblDrvSelected.Text = treeLog.Nodes.Count & msgstrings("DRVSELECTED")
            systemVer.Text = My.Computer.Info.OSFullName & "      Platform:   " & My.Computer.Info.OSPlatform & "        Ver:  " & My.Computer.Info.OSVersion
        Catch ex As Exception

        End Try

    End Sub


    Private Sub frmsave_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run before InitializeObjects, which reads message keys from msgstrings.
        msgstrings = frmmain.GetMsgStrings
        InitializeObjects()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If fldBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim dir As String = fldBrowse.SelectedPath

            ' Backup runs only for a folder that exists. A False result shows the generic
            ' BACKUPERROR message.
            If IO.Directory.Exists(dir) Then
                If Not Backup(dir) Then MsgBox(msgstrings("BACKUPERROR"))

            Else
                MsgBox(msgstrings("BADDIR"), MsgBoxStyle.Exclamation)

            End If

        End If


    End Sub

    Private Function CrDir(ByVal Dirname As String) As Boolean
        Try
            ' CreateDirectory also succeeds on a folder that already exists, so reusing a folder
            ' counts as success. Any exception becomes False.
            Return Not IO.Directory.CreateDirectory(Dirname) Is Nothing
        Catch ex As Exception
            Return False

        End Try

    End Function

    Public Function Backup(ByVal BackDir As String) As Boolean
        Dim StarLine As String = New String("*", 50) ' Repeat *** x 50
        Dim BackCopied As Integer = 0 ' Contatore dei dispositivi salvati
        Dim FileCopied As Integer ' Numero di file copiati
        Dim errorsOnCopy As Boolean
        Dim Log As List(Of String)  ' Creazione del log
        Dim Spaces As String = New String(" ", 50) ' Repeat " " x 50

        Log = New List(Of String)
        logfile = Nothing ' An earlier backup's log is not written again

        barStatus.Visible = True
        ' Maximum counts every device, but Value rises only for selected devices whose folder was
        ' created. With 5 devices and 2 selected, the bar stops at 2 of 5.
        barStatus.Maximum = hrdlist.Count
        barStatus.Value = 0
        ' Removes the nodes added in InitializeObjects. The loop re-adds them with progress icons.
        treeLog.Nodes.Clear() ' Clear del treelog

        Try


            ' This code prevent the lack of the final \ on the dir string
            If BackDir(BackDir.Length - 1) <> "\" Then BackDir = BackDir & "\"
            ' For example, "D:\Save" becomes "D:\Save\Drivers HOST\" on a computer named HOST.
            BackDir = BackDir & "Drivers " & My.Computer.Name & "\"

            ' Here logfile is still Nothing, so these lines never reach disk. The caller only
            ' shows BACKUPERROR.
            If Not CrDir(BackDir) Then
                Log.Add(msgstrings("CANTCOPYDIR") & BackDir)
                Log.Add(msgstrings("DRVCOPYABORT"))
                Log.Add(msgstrings("BACKUPFINISHED") & Date.Now)

                Return False
            End If

            ' Year, month and day are joined without zero padding, so month 3 and day 5 add "35"
            ' after the year. A second backup on the same day overwrites the file.
            logfile = BackDir & "DrvBackup" & Date.Now.Year & Date.Now.Month & Date.Now.Day & ".txt"

            Log.Add(StarLine)

            Log.Add(My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString)
            Log.Add(My.Computer.Info.OSFullName & "  " & My.Computer.Info.OSVersion)
            Log.Add(My.Computer.Info.AvailablePhysicalMemory & msgstrings("MEMAVAIL"))

            Log.Add(StarLine)
            Log.Add(Spaces)
            Log.Add(Spaces)


            Log.Add(msgstrings("BACKSTARTED") & Date.Now)

            For Each Device As Hardware In hrdlist ' Scan the Driver Hardware List

                ' Both values are reset per device before the selection check.
                errorsOnCopy = False ' Non ci sono errori al momento nella copia dei file
                FileCopied = 0 ' Inizializzazione del contatore dei file copiati

                If Not Device.Selected Then Continue For 'skip Hradware if not selected

                ' Image 5 marks a device in progress. It becomes 7 when its folder fails or 6 when
                ' any file fails.
                Dim DeviceNode As TreeNode = treeLog.Nodes.Add(Device.Description, Device.Description, 5)   '  Add Hardware node

                Log.Add(Spaces)
                Log.Add(msgstrings("PROCESSING") & Device.Description)
                ' Creazione della directory
                Dim NameDir As String = BackDir & CleanStringForFilename(Device.Description)

                ' A device whose folder fails is skipped with Continue For. It neither advances
                ' the bar nor counts toward BackCopied.
                If Not CrDir(NameDir) Then    'Create directory copy drivers

                    Log.Add(msgstrings("CANTCOPYDIR") & NameDir)
                    Log.Add(msgstrings("DRVCOPYABORT"))
                    DeviceNode.Nodes.Add(msgstrings("CANTCOPYDIR") & NameDir)
                    DeviceNode.ImageIndex = 7

                    Continue For

                Else
                    ' A device with no files is still logged as a success and counted.
                    If Device.DriverFiles.Count = 0 Then
                        Log.Add(msgstrings("NOFILES")) ' No files associated with the device

                    Else
                        For Each infDriverFile In Device.DriverFiles ' For each files of the device
                            ' Files not found are reported but no copy is attempted.
                            If infDriverFile.Found Then
                                If CpFile(infDriverFile.CompleteName, NameDir & "\" & infDriverFile.Name) Then
                                    Log.Add(msgstrings("FILECOPIED") & infDriverFile.Name)
                                    ' Only a file whose copy worked is counted. With 3 of 4 files
                                    ' copied, the summary reads 3/4.
                                    FileCopied += 1

                                Else
                                    Log.Add(msgstrings("CANTCOPYFILE") & infDriverFile.Name)
                                    Dim ErrNode As TreeNode = DeviceNode.Nodes.Add(msgstrings("CANTCOPYFILE") & infDriverFile.Name)
                                    ErrNode.ImageIndex = 7
                                    errorsOnCopy = True

                                End If
                            Else
                                Log.Add(msgstrings("FILENOTFOUND") & infDriverFile.Name)
                                Dim ErrNode As TreeNode = DeviceNode.Nodes.Add(msgstrings("FILENOTFOUND") & infDriverFile.Name)
                                ErrNode.ImageIndex = 7
                                errorsOnCopy = True
                            End If

                        Next


                        Log.Add(msgstrings("FILESCOPIED") & FileCopied & "/" & Device.DriverFiles.Count)

                    End If

                End If

                ' Logged for every device that reaches this point, including those with file
                ' errors.
                Log.Add(msgstrings("DRIVERCOPYSUCCESS"))

                barStatus.Value += 1

                If errorsOnCopy Then DeviceNode.ImageIndex = 6


                BackCopied += 1 'Incrementa il numero di dispositivi copiati

            Next
            Log.Add(Spaces)
            Log.Add(msgstrings("BACKUPFINISHED") & Date.Now)

            ' Reports devices processed, not devices copied without errors.
            lblDrvSelected.Text = BackCopied & msgstrings("DRVCOPIED")

            Return True

        Catch ex As Exception
            ' Any exception from the loop lands here. The log is still written if logfile was
            ' already set.
            Log.Add(msgstrings("BACKUPERROR") & Date.Now)

            Return False
        Finally
            ' The inner Try keeps a failed log write from escaping Finally, so the progress bar is
            ' always reset and hidden.
            Try
                'If the log file is set, scrivere il file di log nella cartella di backup
                If logfile IsNot Nothing And Log IsNot Nothing Then File.WriteAllLines(logfile, Log.ToArray)
            Catch ex As Exception

            End Try
            Me.barStatus.Value = 0
            barStatus.Visible = False
        End Try


    End Function

    Private Function CpFile(ByVal OriginalFile As String, ByVal Destination As String) As Boolean
        Try
            ' Overwrite is True, so a repeated backup replaces earlier copies.
            File.Copy(OriginalFile, Destination, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' \W matches every non-word character. "Audio (HD) 2.0" becomes "Audio__HD__2_0", and the
    ''' ByRef argument itself is left unchanged.
    ''' </summary>
    Private Function CleanStringForFilename(ByRef Str As String) As String

        'Removes - or replaces with Uderscores any character in a given string that represents a non-word character.
        Return System.Text.RegularExpressions.Regex.Replace(Str, "\W", "_")
    End Function
End Class
