''' <summary>
''' Checks how frmMulti reacts to its own inputs before any media is made. The results text follows
''' the source architecture and the chosen type, and a folder without sources/boot.wim is refused.
''' The destination controls swap with the type, and Reset brings back the start values.
''' </summary>
Public Class ShellTests
    <Fact>
    Sub ChecksTheSourceArchitectureForEachType()
        Using run As New FormRun()
            Assert.Equal("Idle...", run.Control("txtResults").Text)
            run.Control("txtSource").Text = FormRun.Source(9)
            ' With the default type, an x64 source gives a FAT32 drive for both firmwares.
            Assert.Equal("Create Dual-Firmware Bootable 64-bit on FAT32 USB.", run.Control("txtResults").Text)
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 1
            Assert.Equal("Create Dual-Firmware Bootable 64-bit ISO Image.", run.Control("txtResults").Text)
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 0
            ' An x86 source drops UEFI and asks for NTFS instead.
            run.Control("txtSource").Text = FormRun.Source(0)
            Assert.Equal("Create BIOS-Firmware Bootable 32-bit on NTFS USB.", run.Control("txtResults").Text)
        End Using
    End Sub

    <Fact>
    Sub RefusesASourceWithoutBootWim()
        Using run As New FormRun()
            ' This runs inside Act because the change raises a message box, which would otherwise
            ' stay open and block the test. Messages(0) is the greeting shown at startup, so the
            ' refusal is at index 1.
            run.Act(Sub() run.Control("txtSource").Text = Path.GetTempPath())
            Assert.StartsWith("Could not create bootable media from selected source!", run.Messages(1))
            Assert.Equal("", run.Control("txtSource").Text)
            Assert.Equal("Idle...", run.Control("txtResults").Text)
        End Using
    End Sub

    <Fact>
    Sub SwitchesTheDestinationWithTheType()
        Using run As New FormRun()
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 1
            Assert.True(run.Control("txtDestination").Visible And run.Control("btnDestination").Visible)
            Assert.False(run.Control("cboDestination").Visible)
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 0
            Assert.False(run.Control("txtDestination").Visible Or run.Control("btnDestination").Visible)
            Assert.True(run.Control("cboDestination").Visible)
        End Using
    End Sub

    <Fact>
    Sub ResetReturnsToARemovableDrive()
        Using run As New FormRun()
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 1
            run.Control("txtSource").Text = FormRun.Source(9)
            run.Control("txtLabel").Text = "OTHER"
            run.Click("btnReset")
            Assert.Equal("Removable Drive", run.Control("cboType").Text)
            Assert.Equal("", run.Control("txtSource").Text)
            Assert.Equal("MULTIFIRM", run.Control("txtLabel").Text)
            ' Reset also reloads the destination list, which here holds only its placeholder
            ' entry.
            Assert.Equal({"No Removable Drive"}, CType(run.Control("cboDestination"), ComboBox).Items.Cast(Of String)())
        End Using
    End Sub
End Class
