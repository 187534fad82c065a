Imports System.Security.Principal

Public Class StartTests
    <Fact>
    Sub ShowsTheFormToAnAdministratorAndClosesItToOthers()
        ' The default principal is the current Windows identity, so this part expects the tests to
        ' run as an administrator. The greeting is the first message.
        Using run As New FormRun()
            Assert.Equal("This is to create Multi-Firmware bootable media!", run.Messages(0).Trim())
            Assert.Equal("Removable Drive", run.Control("cboType").Text)
            Assert.Equal({"No Removable Drive"}, CType(run.Control("cboDestination"), ComboBox).Items.Cast(Of String)())
            Assert.Equal("MULTIFIRM", run.Control("txtLabel").Text)
            Assert.True(run.Form.Visible)
        End Using
        ' A principal with no roles gets only the refusal and a hidden form.
        Using run As New FormRun(New GenericPrincipal(New GenericIdentity("user"), {}))
            Assert.Equal({"You are not authenticated!"}, run.Messages)
            Assert.False(run.Form.Visible)
        End Using
    End Sub
End Class
