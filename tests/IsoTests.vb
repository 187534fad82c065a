''' <summary>
''' Drives frmMulti in its ISO mode (cboType index 1) and checks the result from outside through
''' xorriso. The first test builds an x64 source with both boot files and reads the written image
''' back. The second clicks Start with inputs missing and checks each refusal in turn.
''' </summary>
Public Class IsoTests
    <Fact>
    Sub MakesADualFirmwareIsoImage()
        Using run As New FormRun()
            Dim source = FormRun.Source(9)
            Directory.CreateDirectory(source & "/boot")
            Directory.CreateDirectory(source & "/efi/microsoft/boot")
            ' Only the paths of these two boot files are checked in the report, so nothing about
            ' them is set but their sizes.
            File.WriteAllBytes(source & "/boot/etfsboot.com", New Byte(2047) {})
            File.WriteAllBytes(source & "/efi/microsoft/boot/efisys.bin", New Byte(4095) {})
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 1
            run.Control("txtDestination").Text = source & ".iso"
            run.Control("txtSource").Text = source
            run.Control("txtLabel").Text = "WINPE ISO"
            run.Click("btnStart")
            Assert.Equal("Done!", run.Control("txtResults").Text)
            Assert.Equal("The operation was completed!", run.Messages.Last())
            Dim report = FormRun.Output("xorriso", "-indev """ & source & ".iso"" -pvd_info -report_el_torito plain")
            Assert.Contains("Volume Id    : WINPE ISO", report)
            ' Entry 1 must be BIOS and entry 2 UEFI on the very next report line, so the order of
            ' the boot entries is tested too.
            Assert.Matches("boot img :   1  BIOS .*\n.*boot img :   2  UEFI ", report)
            Assert.Contains("img path :   1  /boot/etfsboot.com", report)
            Assert.Contains("img path :   2  /efi/microsoft/boot/efisys.bin", report)
        End Using
    End Sub

    <Fact>
    Sub RefusesAnIsoImageWithoutDestinationOrLabel()
        Using run As New FormRun()
            Dim source = FormRun.Source(9)
            CType(run.Control("cboType"), ComboBox).SelectedIndex = 1
            run.Control("txtSource").Text = source
            run.Click("btnStart")
            Assert.Equal("Please check your image file!", run.Messages.Last())
            run.Control("txtDestination").Text = source & ".iso"
            run.Control("txtLabel").Text = ""
            run.Click("btnStart")
            Assert.Equal("Please check ISO image label!", run.Messages.Last())
            ' Neither refusal may leave an image file behind.
            Assert.False(File.Exists(source & ".iso"))
        End Using
    End Sub
End Class
