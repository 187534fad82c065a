' Builds Windows boot media from a folder holding a Windows or PE source, either onto a removable
' drive or as an ISO file. Choosing a source, type or destination calls CheckWimFile, which writes
' and runs CheckArch.cmd to test whether image 1 of boot.wim is x64, then shows the planned build
' in txtResults. The Start button runs that same script again. For a drive it then writes and runs
' Prepare.cmd (DiskPart, xcopy, BootSect); for an ISO it runs oscdimg directly. The scripts and
' the driveformat file are written to the current working directory, and each external step blocks
' with WaitForExit while FormDisable keeps the controls locked until WorkComplete unlocks them.
Imports System.IO
Public Class frmMulti

#Region "Sub & Functions"
    ''' <summary>
    ''' Shows an information box when the user is in the Administrators role and authenticated;
    ''' otherwise it shows a critical box and closes the form. It returns True on every path, so the
    ''' result tells the caller nothing.
    ''' </summary>
    Function isAdministrator() As Boolean
        If (My.User.IsInRole("Administrators")) = True Then
            If My.User.IsAuthenticated = True Then
                MsgBox("This is to create Multi-Firmware bootable media!" & vbCrLf, MsgBoxStyle.Information, "Multi-Firmware Media")
            Else
                MsgBox("You are not running as administrator!", MsgBoxStyle.Critical, "Multi-Firmware Media")
                Me.Close()
            End If
        Else
            MsgBox("You are not authenticated!", MsgBoxStyle.Critical, "Multi-Firmware Media")
            Me.Close()
        End If
        Return True
    End Function
    ''' <summary>
    ''' Adds one item per removable drive: "E:\     LABEL" when the drive is ready, just "E:\" when
    ''' it is not. Callers read the drive letter back as the first character of the item, so that
    ''' prefix must stay. With no removable drives the list stays empty, and the caller's
    ''' SelectedIndex = 0 then throws, which is how each caller reaches its "No Removable Drive"
    ''' fallback.
    ''' </summary>
    Function RemovableDrive() As Boolean
        Dim ItemName As String
        For Each ItemName In Environment.GetLogicalDrives
            Dim d As New DriveInfo(ItemName)
            If d.DriveType = DriveType.Removable Then
                If d.IsReady Then
                    cboDestination.Items.Add(d.Name & "     " & d.VolumeLabel)
                Else
                    cboDestination.Items.Add(d.Name)
                End If
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Shared ending for both build paths: status text, a message box, and the controls unlocked
    ''' again after FormDisable.
    ''' </summary>
    Function WorkComplete() As Boolean
        txtResults.Text = "Done!"
        MsgBox("The operation was completed!", MsgBoxStyle.Information, "Multi-Firmware Media")
        FormEnable()
        Return True
    End Function
    Function EnableDrive() As Boolean
        ' An empty drive list makes the SelectedIndex assignment below throw. The handler then
        ' shows a single placeholder item, which btnStart_Click detects by its text.
        On Error GoTo FinishDrive
        txtDestination.Text = ""
        cboDestination.Items.Clear()
        RemovableDrive()
        cboDestination.SelectedIndex = 0
        txtDestination.Visible = False
        txtDestination.Enabled = False
        btnDestination.Visible = False
        btnDestination.Enabled = False
        cboDestination.Visible = True
        cboDestination.Enabled = True
        Exit Function
FinishDrive:
        txtDestination.Text = ""
        cboDestination.Items.Add("No Removable Drive")
        cboDestination.SelectedIndex = 0
        txtDestination.Visible = False
        txtDestination.Enabled = False
        btnDestination.Visible = False
        btnDestination.Enabled = False
        cboDestination.Visible = True
        cboDestination.Enabled = True
    End Function
    ''' <summary>
    ''' ISO mode clears the drive list and shows the text box and Save button for the .iso path.
    ''' </summary>
    Function EnableFolder() As Boolean
        txtDestination.Text = ""
        cboDestination.Items.Clear()
        txtDestination.Visible = True
        txtDestination.Enabled = True
        btnDestination.Visible = True
        btnDestination.Enabled = True
        cboDestination.Visible = False
        cboDestination.Enabled = False
        Return True
    End Function
    Function CheckWimFile() As Boolean
        ' The writer below opens in append mode, so the old file is deleted first; otherwise
        ' commands from earlier calls would pile up in it.
        If Dir("CheckArch.cmd") <> "" Then My.Computer.FileSystem.DeleteFile("CheckArch.cmd")
        Dim FInfo As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("CheckArch.cmd", True)
        FInfo.WriteLine("")
        FInfo.WriteLine("@Echo Off")
        ' The trailing carets continue the line, so cmd sees one command: Dism ... /Index:1 |Find
        ' "x64". Find leaves errorlevel 0 when the text is present and 1 when it is not, and that
        ' errorlevel becomes the script's exit code.
        FInfo.WriteLine("Dism.exe /Get-ImageInfo /ImageFile:""" & txtSource.Text & "\sources\boot.wim"" /Index:1^")
        FInfo.WriteLine(" |Find^")
        FInfo.WriteLine(" " & """x64""")
        FInfo.Close()
        Dim CheckWimArch As New Process
        With CheckWimArch
            .StartInfo.FileName = "CheckArch.cmd"
            .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            .Start()
            .WaitForExit()
        End With
        ' The script still runs when the source is empty, and the summary then stays "Idle...".
        ' Exit code 0 selects the 64-bit dual-firmware text, 1 selects the 32-bit BIOS text, and
        ' any other code leaves "Idle...".
        If txtSource.Text = "" Then
            txtResults.Text = "Idle..."
        Else
            If cboType.SelectedIndex = 0 Then
                If CheckWimArch.ExitCode = 0 Then
                    txtResults.Text = "Create Dual-Firmware Bootable 64-bit on FAT32 USB."
                ElseIf CheckWimArch.ExitCode = 1 Then
                    txtResults.Text = "Create BIOS-Firmware Bootable 32-bit on NTFS USB."
                Else
                    txtResults.Text = "Idle..."
                End If
            ElseIf cboType.SelectedIndex = 1 Then
                If CheckWimArch.ExitCode = 0 Then
                    txtResults.Text = "Create Dual-Firmware Bootable 64-bit ISO Image."
                ElseIf CheckWimArch.ExitCode = 1 Then
                    txtResults.Text = "Create BIOS-Firmware Bootable 32-bit ISO Image."
                Else
                    txtResults.Text = "Idle..."
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Locks every input while an external tool runs; WorkComplete calls FormEnable to undo it.
    ''' </summary>
    Function FormDisable() As Boolean
        cboType.Enabled = False
        cboDestination.Enabled = False
        txtDestination.Enabled = False
        btnDestination.Enabled = False
        txtSource.Enabled = False
        btnSource.Enabled = False
        txtLabel.Enabled = False
        btnReset.Enabled = False
        btnStart.Enabled = False
        btnClose.Enabled = False
        Return True
    End Function
    ''' <summary>
    ''' This also enables the destination controls that are hidden; the visibility set by
    ''' EnableDrive or EnableFolder is what keeps the unused one out of reach.
    ''' </summary>
    Function FormEnable() As Boolean
        cboType.Enabled = True
        cboDestination.Enabled = True
        txtDestination.Enabled = True
        btnDestination.Enabled = True
        txtSource.Enabled = True
        btnSource.Enabled = True
        txtLabel.Enabled = True
        btnReset.Enabled = True
        btnStart.Enabled = True
        btnClose.Enabled = True
        Return True
    End Function
    ''' <summary>
    ''' Runs the Prepare.cmd written by btnStart_Click in a visible console so DiskPart and xcopy
    ''' output can be seen, and blocks until it exits.
    ''' </summary>
    Function CreateUSB() As Boolean
        Dim RunCommand As New Process
        With RunCommand
            .StartInfo.FileName = "Prepare.cmd"
            .StartInfo.WindowStyle = ProcessWindowStyle.Normal
            .Start()
            .WaitForExit()
        End With
        Return True
    End Function
#End Region

    Private Sub frmMulti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting cboType.SelectedIndex raises SelectedIndexChanged only when the index actually
        ' changes, and that already runs EnableDrive and CheckWimFile; the list is then cleared
        ' and filled again here. An empty drive list throws at SelectedIndex = 0 and lands in
        ' ErrLoad.
        On Error GoTo ErrLoad
        isAdministrator()
        cboType.SelectedIndex = 0
        cboDestination.Items.Clear()
        RemovableDrive()
        cboDestination.SelectedIndex = 0
        txtLabel.Text = "MULTIFIRM"
        Exit Sub
ErrLoad:
        cboDestination.Items.Add("No Removable Drive")
        cboDestination.SelectedIndex = 0
        txtDestination.Visible = False
        txtDestination.Enabled = False
        btnDestination.Visible = False
        btnDestination.Enabled = False
        cboDestination.Visible = True
        cboDestination.Enabled = True
        txtLabel.Text = "MULTIFIRM"
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub cboType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboType.SelectedIndexChanged
        ' Index 0 is the USB drive mode and 1 the ISO image mode, matching the branches in
        ' CheckWimFile and btnStart_Click.
        If cboType.SelectedIndex = 0 Then
            EnableDrive()
        Else
            EnableFolder()
        End If
        CheckWimFile()
    End Sub
    Private Sub btnDestination_Click(sender As System.Object, e As System.EventArgs) Handles btnDestination.Click
        Dim SaveISO As New SaveFileDialog
        With SaveISO
            .InitialDirectory = "C:\"
            .Filter = "ISO Image File|*.iso"
        End With
        ' A cancelled dialog keeps the previous path; the summary is refreshed either way.
        If SaveISO.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtDestination.Text = SaveISO.FileName
        End If
        CheckWimFile()
    End Sub
    Private Sub btnSource_Click(sender As System.Object, e As System.EventArgs) Handles btnSource.Click
        Dim ImageSource As New FolderBrowserDialog
        With ImageSource
            .ShowNewFolderButton = False
            .SelectedPath = My.Computer.FileSystem.SpecialDirectories.Desktop
        End With
        If ImageSource.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSource.Text = ImageSource.SelectedPath
        End If
        ' When a new path is chosen, TextChanged has already run CheckWimFile. This call covers a
        ' cancelled dialog or an unchanged path, where TextChanged does not fire.
        CheckWimFile()
    End Sub
    Private Sub txtSource_TextChanged(sender As Object, e As System.EventArgs) Handles txtSource.TextChanged
        ' Dir returns an empty string when sources\boot.wim is missing. Clearing the text box
        ' raises this handler again with empty text, which sets the summary back to "Idle...".
        If txtSource.Text = "" Then
            txtResults.Text = "Idle..."
        Else
            If Dir(txtSource.Text & "\sources\boot.wim") <> "" Then
                CheckWimFile()
            ElseIf Dir(txtSource.Text & "\sources\boot.wim") = "" Then
                MsgBox("Could not create bootable media from selected source!" & vbCrLf & vbCrLf & "Please check selected source and/or re-select new source.", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                txtSource.Text = ""
                btnSource.Focus()
            Else
                txtResults.Text = "Idle..."
            End If
        End If
    End Sub
    Private Sub btnReset_Click(sender As Object, e As System.EventArgs) Handles btnReset.Click
        ' If cboType was already 0, its change event does not fire and the destination controls
        ' keep their drive-mode state. Clearing txtSource resets the summary through TextChanged.
        On Error GoTo ResetForm
        cboType.SelectedIndex = 0
        cboDestination.Items.Clear()
        txtSource.Text = ""
        RemovableDrive()
        cboDestination.SelectedIndex = 0
        txtLabel.Text = "MULTIFIRM"
        Exit Sub
ResetForm:
        cboDestination.Items.Add("No Removable Drive")
        cboDestination.SelectedIndex = 0
        txtSource.Text = ""
        txtDestination.Visible = False
        txtDestination.Enabled = False
        btnDestination.Visible = False
        btnDestination.Enabled = False
        cboDestination.Visible = True
        cboDestination.Enabled = True
        txtLabel.Text = "MULTIFIRM"
    End Sub
    Private Sub btnStart_Click(sender As System.Object, e As System.EventArgs) Handles btnStart.Click
        ' Runs the CheckArch.cmd last written by CheckWimFile, so the architecture result is for
        ' the source that was current at that call; the script is not rewritten here.
        Dim CheckWimArch As New Process
        With CheckWimArch
            .StartInfo.FileName = "CheckArch.cmd"
            .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            .Start()
            .WaitForExit()
        End With
        If cboType.SelectedIndex = 0 Then
            Dim SelDriveName As String = cboDestination.Text
            ' For "E:\     USB" this takes 'E'. With the placeholder item it gives 'N', which is
            ' why the next test rejects that case before the letter is used.
            Dim SelDrive As Char = SelDriveName.Substring(0, 1)
            If cboDestination.Items.Contains("No Removable Drive") Then
                MsgBox("Please check your USB Flash Drive!", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                cboDestination.Focus()
            ElseIf txtSource.Text = "" Then
                MsgBox("Please check your Windows/PE source!", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                btnSource.Focus()
            ElseIf txtLabel.Text = "" Then
                MsgBox("Please check USB label!", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                txtLabel.Focus()
            Else
                ' Exit codes other than 0 or 1 fall through with no message and no work done.
                If CheckWimArch.ExitCode = 0 Then
                    FormDisable()
                    If Dir("Prepare.cmd") <> "" Then My.Computer.FileSystem.DeleteFile("Prepare.cmd")
                    Dim FInfo As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("Prepare.cmd", True)
                    FInfo.WriteLine("")
                    FInfo.WriteLine("@Echo Off")
                    FInfo.WriteLine("CLS")
                    ' Builds a DiskPart script in driveformat that selects the volume by letter,
                    ' marks its partition active and quick-formats it. Double quotes are stripped
                    ' from the label so it cannot close the quoted Label= value early.
                    FInfo.WriteLine("Echo Select Volume=" & SelDrive & " >driveformat")
                    FInfo.WriteLine("Echo Active >>driveformat")
                    FInfo.WriteLine("Echo Format Fs=FAT32 Label=" & """" & txtLabel.Text.Replace("""", "") & """" & " Quick >>driveformat")
                    FInfo.WriteLine("Diskpart /s driveformat")
                    FInfo.WriteLine("xcopy """ & txtSource.Text & "\*.*"" " & SelDrive & ":\ /E /H /Y")
                    ' The For /F skips the first three lines of Dism's output, finds the Version
                    ' line and splits it on dots and spaces, so the fourth token is the second
                    ' number of the version. For "Version : 6.2.9200" the tokens are Version, :, 6
                    ' and 2, so %%i is 2, which is greater than 1, and the jump skips the two EFI
                    ' copies.
                    FInfo.WriteLine("For /F " & """tokens=4 delims=. """ & " %%i IN (" & "'dism /Get-ImageInfo /ImageFile:""" & txtSource.Text & "\sources\boot.wim"" /Index:1 ^" & "|More +3 ^" & "|Find " & """Version""') Do (")
                    FInfo.WriteLine("If %%i GTR 1 Goto :writesect")
                    FInfo.WriteLine(")")
                    ' bootmgr.efi and bootx64.efi are taken from the current working directory,
                    ' not from the source.
                    FInfo.WriteLine("xcopy bootmgr.efi " & SelDrive & ":\ /E /H /Y")
                    FInfo.WriteLine("xcopy bootx64.efi " & SelDrive & ":\efi\boot\ /E /H /Y")
                    FInfo.WriteLine(":writesect")
                    ' Writes NT 6 boot code to the volume; /mbr also updates the drive's master
                    ' boot record.
                    FInfo.WriteLine("BootSect /nt60 " & SelDrive & ": /force /mbr")
                    FInfo.Close()
                    txtResults.Text = "Working..."
                    CreateUSB()
                    WorkComplete()
                ElseIf CheckWimArch.ExitCode = 1 Then
                    FormDisable()
                    If Dir("Prepare.cmd") <> "" Then My.Computer.FileSystem.DeleteFile("Prepare.cmd")
                    Dim FInfo As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("Prepare.cmd", True)
                    FInfo.WriteLine("")
                    FInfo.WriteLine("@Echo Off")
                    FInfo.WriteLine("CLS")
                    FInfo.WriteLine("Echo Select Volume=" & SelDrive & " >driveformat")
                    FInfo.WriteLine("Echo Active >>driveformat")
                    ' Same script as the x64 branch but formatted NTFS, with no version check and
                    ' no EFI files, so the drive gets only the BootSect boot code.
                    FInfo.WriteLine("Echo Format Fs=NTFS Label=" & """" & txtLabel.Text.Replace("""", "") & """" & " Quick >>driveformat")
                    FInfo.WriteLine("Diskpart /s driveformat")
                    FInfo.WriteLine("xcopy """ & txtSource.Text & "\*.*"" " & SelDrive & ":\ /E /H /Y")
                    FInfo.WriteLine("BootSect /nt60 " & SelDrive & ": /force /mbr")
                    FInfo.Close()
                    txtResults.Text = "Working..."
                    CreateUSB()
                    WorkComplete()
                End If
            End If
        ElseIf cboType.SelectedIndex = 1 Then
            If txtDestination.Text = "" Then
                MsgBox("Please check your image file!", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                btnDestination.Focus()
            ElseIf txtSource.Text = "" Then
                MsgBox("Please check your Windows/PE source!", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                btnSource.Focus()
            ElseIf txtLabel.Text = "" Then
                MsgBox("Please check ISO image label!", MsgBoxStyle.Exclamation, "Multi-Firmware Media")
                txtLabel.Focus()
            Else
                FormDisable()
                txtResults.Text = "Working..."
                Dim RunCommand As New Process
                With RunCommand
                    ' oscdimg.exe is started by bare name, so it is resolved the way Process.Start
                    ' finds a file name without a path.
                    .StartInfo.FileName = "oscdimg.exe"
                    ' Two boot entries go into the image: p0 is the BIOS platform with
                    ' etfsboot.com, pEF the UEFI platform with efisys.bin. The ISO path does not
                    ' use the architecture check. Paths and label are quoted for spaces; the source
                    ' folder ends in a doubled backslash so that it does not escape the closing quote.
                    .StartInfo.Arguments = "-m -h -u2 -udfver102 -bootdata:2#p0,e,b""" & txtSource.Text & "\boot\etfsboot.com""#pEF,e,b""" & txtSource.Text & "\efi\microsoft\boot\efisys.bin"" -l""" & txtLabel.Text & """ """ & txtSource.Text.TrimEnd("\"c) & "\\"" """ & txtDestination.Text & """"
                    .StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    .Start()
                    .WaitForExit()
                End With
                ' The ISO branch finishes the same way as the USB branch.
                WorkComplete()
            End If
        End If
    End Sub

End Class
