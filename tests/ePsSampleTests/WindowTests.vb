Imports ePsSample
Imports Xunit

Public Class WindowTests
    <Fact>
    Public Sub WindowOpensWithVersionsAndContext()
        Using form As New frmMain()
            form.Show()
            Assert.Contains("* Get ePass library version successful.", form.txtInfo.Text)
            Assert.Contains("=> Library version : ", form.txtInfo.Text)
            Assert.Contains("* Get ePass driver version successful.", form.txtInfo.Text)
            Assert.Contains("=> Driver version : ", form.txtInfo.Text)
            Assert.Contains("* Create ePass device context handle successful.", form.txtInfo.Text)
            form.Close()
        End Using
    End Sub
End Class
