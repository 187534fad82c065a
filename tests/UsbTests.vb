''' <summary>
''' Runs the removable drive mode end to end and checks what frmMulti leaves in the working
''' directory. It expects a Prepare.cmd, a drives folder for the letter with the copied files, and a
''' .volume file with the file system, label and boot code. One test prepares the same drive with
''' three sources; the other checks the refusals for a missing drive, source and label.
''' </summary>
Public Class UsbTests
    ''' <summary>Stands in for Windows' report of a removable drive, as RemovableDrive would list it.</summary>
    Private Shared Sub SelectDrive(run As FormRun, drive As String)
        Dim list = CType(run.Control("cboDestination"), ComboBox)
        list.Items.Clear()
        ' The item begins with the drive letter and a colon, and the assertions expect the letter
        ' E to give drives/E.
        list.Items.Add(drive & ":\     USBDATA")
        list.SelectedIndex = 0
    End Sub

    <Fact>
    Sub PreparesAUsbDriveForTheSourceArchitectureAndVersion()
        ' The assertions below expect these two files on the drive, so they are written to the
        ' working directory first.
        File.WriteAllText("bootmgr.efi", "boot manager")
        File.WriteAllText("bootx64.efi", "boot loader")
        Using run As New FormRun()
            SelectDrive(run, "E")
            run.Control("txtSource").Text = FormRun.Source(9, 1)
            run.Control("txtLabel").Text = "WINPE_USB"
            run.Click("btnStart")
            Assert.True(File.Exists("Prepare.cmd"))
            Assert.True(File.Exists("drives/E/sources/boot.wim") And File.Exists("drives/E/setup/readme.txt"))
            Assert.True(File.Exists("drives/E/bootmgr.efi") And File.Exists("drives/E/efi/boot/bootx64.efi"))
            Assert.Equal({"FileSystem=FAT32", "Label=WINPE_USB", "BootCode=nt60 mbr"}, File.ReadAllLines("drives/E.volume"))
            Assert.Equal("Done!", run.Control("txtResults").Text)
            Assert.Equal("The operation was completed!", run.Messages.Last())

            run.Control("txtSource").Text = FormRun.Source(0)
            run.Click("btnStart")
            Assert.Equal({"FileSystem=NTFS", "Label=WINPE_USB", "BootCode=nt60 mbr"}, File.ReadAllLines("drives/E.volume"))
            Assert.True(File.Exists("drives/E/sources/boot.wim"))
            ' The drive is prepared afresh: the EFI files from the first run are gone, and an x86
            ' source gets none.
            Assert.False(File.Exists("drives/E/bootmgr.efi") Or Directory.Exists("drives/E/efi"))

            run.Control("txtSource").Text = FormRun.Source(9, 2)
            run.Click("btnStart")
            Assert.Equal("FileSystem=FAT32", File.ReadAllLines("drives/E.volume")(0))
            Assert.True(File.Exists("drives/E/sources/boot.wim"))
            ' Version 6.2 for x64 keeps FAT32, but these assertions expect no EFI files either.
            Assert.False(File.Exists("drives/E/bootmgr.efi") Or Directory.Exists("drives/E/efi"))
            ' Messages.Last sees only the latest run, so this count shows that all three runs
            ' finished.
            Assert.Equal(3, run.Messages.Where(Function(m) m = "The operation was completed!").Count())
        End Using
    End Sub

    <Fact>
    Sub RefusesAUsbDriveWithoutDriveSourceOrLabel()
        Using run As New FormRun()
            run.Control("txtSource").Text = FormRun.Source(9)
            run.Click("btnStart")
            Assert.Equal("Please check your USB Flash Drive!", run.Messages.Last())
            SelectDrive(run, "F")
            run.Control("txtSource").Text = ""
            run.Click("btnStart")
            Assert.Equal("Please check your Windows/PE source!", run.Messages.Last())
            run.Control("txtSource").Text = FormRun.Source(9)
            run.Control("txtLabel").Text = ""
            run.Click("btnStart")
            Assert.Equal("Please check USB label!", run.Messages.Last())
            ' None of the three refusals may write anything for drive F.
            Assert.False(Directory.Exists("drives/F") Or File.Exists("drives/F.volume"))
        End Using
    End Sub
End Class
