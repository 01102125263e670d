' Builds the keycode and controller ID forms and checks the named controls that each constructor
' sets up: the serial number and the user, computer and hard drive text for the online keycode
' form, the manual-entry layout for the offline one, and the Close button of the controller ID
' form.
Imports System.Windows.Forms
Imports Keycode
Imports Xunit

Public Class DialogTests
    Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        ' Searches nested containers too and throws if no control has that name, which fails the
        ' test.
        Return form.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub KeycodeDialogShowsSerialNoAndComputer()
        Dim data As New KeyCodeData
        Using form As New frmKeycode("0123")
            Assert.Equal("0123", Find(form, "txtSerialNo").Text)
            Assert.Equal(data.UserName & data.ComputerName & data.HardDriveNo, Find(form, "txtComputer").Text)
            Assert.Equal("Keycode", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OfflineKeycodeDialogShowsManualEntryWithoutBack()
        Using form As New frmKeycode(True)
            ' A control's Visible reads false until its form is shown, so Show must come before
            ' these checks.
            form.Show()
            Assert.True(Find(form, "grpManual").Visible)
            Assert.False(Find(form, "grpBrowser").Visible)
            Assert.False(Find(form, "butBack").Visible)
            Assert.Equal("Apply", Find(form, "butApply").Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ControllerIdDialogOpens()
        Using form As New frmControllerID("0123", "C1")
            form.Show()
            Assert.True(form.Visible)
            Assert.Equal("Close", Find(form, "butClose").Text)
            form.Close()
        End Using
    End Sub
End Class
