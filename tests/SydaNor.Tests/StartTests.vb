''' <summary>S1: the program starts on its sign-in panel with the command line's values in its fields.</summary>
Public Class StartTests

    <Fact>
    Public Sub OpensOnTheSignInPanelWithTheCommandLineValues()
        ' The -u, -p and -w values go straight into the sign-in fields. The constructor returns
        ' only after frmMain has been shown, so these reads see the fields as the start left them.
        Using prog As New SydaNorProgram("-u", "agent1", "-p", "agent1pw", "-w", "127.0.0.1:8080")
            Assert.True(prog.UI(Function() prog.frm.LoginStuff1.Visible))
            Assert.Equal("agent1", prog.UI(Function() prog.frm.LoginStuff1.txtUsername.Text))
            Assert.Equal("agent1pw", prog.UI(Function() prog.frm.LoginStuff1.txtPassword.Text))
            Assert.Equal("127.0.0.1:8080", prog.UI(Function() prog.frm.LoginStuff1.txtWebSite.Text))
            Assert.Empty(prog.MessageBoxes)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownArgumentsShowTheUsageBox()
        Using prog As New SydaNorProgram("-x", "1")
            ' WaitForMessageBox polls the kept boxes for up to 10 s. Answers is empty, so the
            ' usage box is closed with its default button.
            Assert.True(prog.WaitForMessageBox("Unknown parameters"))
        End Using
    End Sub
End Class
