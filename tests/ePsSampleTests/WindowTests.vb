Imports System.Runtime.InteropServices
Imports ePsSample
Imports Xunit

Public Class WindowTests
    ''' <summary>
    ''' The form is shown before it is returned, so each test reads txtInfo after the text the form
    ''' writes while opening.
    ''' </summary>
    Private Shared Function Shown() As frmMain
        Dim form As New frmMain()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub WindowOpensWithVersionsAndContext()
        Using form As frmMain = Shown()
            Assert.Contains("* Get ePass library version successful.", form.txtInfo.Text)
            Assert.Contains("=> Library version : ", form.txtInfo.Text)
            Assert.Contains("* Get ePass driver version successful.", form.txtInfo.Text)
            Assert.Contains("=> Driver version : ", form.txtInfo.Text)
            Assert.Contains("* Create ePass device context handle successful.", form.txtInfo.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WindowOpensAndCreatesTheContextWhenTheDriverFails()
        ' The variable is set before the form is created and cleared in Finally, and tests in this
        ' assembly run one at a time, so no other test sees it.
        Environment.SetEnvironmentVariable("EPAS_NO_DRIVER", "1")
        Try
            Using form As frmMain = Shown()
                ' A driver failure is expected to be reported without stopping the window from
                ' creating the device context.
                Assert.Contains("* Get ePass driver version failed." & vbCrLf & "  => Can't open the driver.", form.txtInfo.Text)
                Assert.Contains("* Create ePass device context handle successful.", form.txtInfo.Text)
                form.Close()
            End Using
        Finally
            Environment.SetEnvironmentVariable("EPAS_NO_DRIVER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub DeviceOperationListsTheTokenAndEnablesTheDemos()
        Using form As frmMain = Shown()
            ' A successful device operation is expected to enable the file and crypto demo
            ' buttons, which stay disabled when no token is found.
            form.btnDeviceDemo.PerformClick()
            Assert.Contains("=> Serial Number ........... : 0x", form.txtInfo.Text)
            Assert.Contains("=> Capabilities ............ : ", form.txtInfo.Text)
            Assert.True(form.btnFileDemo.Enabled)
            Assert.True(form.btnCryptoDemo.Enabled)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DeviceOperationWithoutTokenReportsDeviceNotFound()
        Environment.SetEnvironmentVariable("EPAS_NO_TOKEN", "1")
        Try
            Using form As frmMain = Shown()
                form.btnDeviceDemo.PerformClick()
                Assert.Contains("* Open first device failed." & vbCrLf & "  => Device not found.", form.txtInfo.Text)
                Assert.False(form.btnFileDemo.Enabled)
                Assert.False(form.btnCryptoDemo.Enabled)
                form.Close()
            End Using
        Finally
            Environment.SetEnvironmentVariable("EPAS_NO_TOKEN", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub DeviceOperationShowsATokenWithoutNameAsNotDefined()
        Using form As frmMain = Shown()
            ' 1 matches EPAS_OPEN_FIRST, 11 matches EPAS_PROP_FRIENDLY_NAME and 32 matches
            ' EPAS_FRIENDLY_NAME_SIZE. The current name is kept so that Finally can write it back.
            form.ePass.OpenDevice(1, Nothing)
            Dim name As String = form.ePass.GetProperty(11, "", 32)
            ' An empty name of length 0 leaves the token without a friendly name, which the form
            ' is expected to show as {Not defined.}.
            form.ePass.SetProperty(11, "", "", 0)
            Try
                form.btnDeviceDemo.PerformClick()
                Assert.Contains("* Get token name successful." & vbCrLf & "  => Token name .............. : {Not defined.}", form.txtInfo.Text)
                Assert.Contains("* Get the version information successful.", form.txtInfo.Text)
            Finally
                ' The saved name is restored even when an assertion fails, so later tests see the
                ' token unchanged.
                form.ePass.SetProperty(11, "", name, Len(name))
            End Try
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FileDirOperationReadsTheTextBackAndClosingClosesTheToken()
        Dim sysInfo As ePasModLib.WSysInfo
        Using form As frmMain = Shown()
            form.btnDeviceDemo.PerformClick()
            form.btnFileDemo.PerformClick()
            Assert.Contains("=> READ: This is a demo for VB.", form.txtInfo.Text)
            Assert.Contains("* Remove the demo-directory successful.", form.txtInfo.Text)
            form.Close()
            ' Once the form is closed, a device call is expected to throw a COMException, which
            ' shows that closing also closed the token.
            Assert.Throws(Of COMException)(Sub() form.ePass.GetSysInfo(sysInfo))
        End Using
    End Sub

    <Fact>
    Public Sub FileDirOperationStopsWhenTheDemoDirectoryExists()
        Dim dirInfo As ePasModLib.WDirInfo
        ' The directory ID &H400 is created below and deleted in Finally. The test expects the
        ' file demo to stop while a directory with this ID is present.
        dirInfo.lID = &H400
        Using form As frmMain = Shown()
            form.btnDeviceDemo.PerformClick()
            form.ePass.CreateDir(0, "", New Byte(15) {}, dirInfo)
            ' 32 matches EPAS_DIR_TO_PARENT.
            form.ePass.ChangeDir(32, 0, "")
            Try
                form.btnFileDemo.PerformClick()
                ' EndsWith makes the failed create the last output, so the demo is expected to run
                ' nothing after it.
                Assert.EndsWith("* Create a directory for demo failed." & vbCrLf & "  => Directory or file already exist." & vbCrLf, form.txtInfo.Text)
            Finally
                ' The directory is deleted whatever the outcome, so later file demos do not meet
                ' the same failure.
                form.ePass.DeleteDir(0, &H400, "")
            End Try
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CryptoOperationVerifiesTheTokenDigest()
        Using form As frmMain = Shown()
            form.btnDeviceDemo.PerformClick()
            form.btnCryptoDemo.PerformClick()
            Assert.Contains("=> Verify passed.", form.txtInfo.Text)
            Assert.Contains("* Remove the demo-directory successful.", form.txtInfo.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClearOutputEmptiesTheBox()
        Using form As frmMain = Shown()
            ' Clearing is expected to remove even the text written while the window opened.
            form.btnClearInfo.PerformClick()
            Assert.Equal("", form.txtInfo.Text)
            form.Close()
        End Using
    End Sub
End Class
