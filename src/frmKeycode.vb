Public Class frmKeycode

    Dim Key As New KeyCodeData
    Dim mDisableNetwork As Boolean = False

    Public Sub New(ByVal SerialNo As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        txtSerialNo.Text = SerialNo
        txtComputer.Text = Key.UserName & Key.ComputerName & Key.HardDriveNo

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtComputer.Text = Key.UserName & Key.ComputerName & Key.HardDriveNo

    End Sub

    Public Sub New(ByVal DisableNetwork As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mDisableNetwork = DisableNetwork

        butBack.Visible = False
        txtComputer.Text = Key.UserName & Key.ComputerName & Key.HardDriveNo

    End Sub

    Private Sub butApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butApply.Click


        If txtDate.Text = "" Then
            MsgBox("Date can not be empty")
            Exit Sub
        End If

        If txtDate.Text.IndexOf("\") > -1 Then
            MsgBox("The date must use the / character not \")
            Exit Sub
        End If

        If txtKey.Text = "" Then
            MsgBox("Key can not be empty")
            Exit Sub
        End If

        If txtKey.Text.Length <> 25 Then
            MsgBox("The Key must be 25 characters long")
            Exit Sub
        End If

        If txtUserlevel.Text = "" Then
            MsgBox("Userlevel can not be empty")
            Exit Sub
        End If

        If IsNumeric(txtUserlevel.Text) = False Then
            MsgBox("Userlevel must be a number")
            Exit Sub
        End If

        'check for dc key
        If txtDcKey.Text.Length > 0 And txtDcKey.Text.Length <> 64 Then
            MsgBox("The DC key must be 64 characters long")
            Exit Sub
        End If

        Key.WriteRegKey(txtSerialNo.Text, txtKey.Text.ToUpper, txtDate.Text, txtUserlevel.Text, txtDcKey.Text)
        Key.ReadFromRegistry()

        If Key.IsSerialNoOK(txtSerialNo.Text, False) Then
            MsgBox("Success")
        Else
            MsgBox("Validation of the keycode failed. Please check that you entered the information supplied correctly and try again")
        End If

    End Sub

    Private Sub frmKeycode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mDisableNetwork Then
            grpBrowser.Visible = False
            grpManual.Visible = True
        Else
            grpBrowser.Visible = True
            grpManual.Visible = False
            WebBrowser.Navigate("http://ikeycode.example/KeyCode.aspx?SerialNo=" & txtSerialNo.Text & "&U=" & Key.UserName & "&P=" & Key.ComputerName & "&H=" & Key.HardDriveNo)
        End If
    End Sub

    Private Sub WebBrowser_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser.DocumentCompleted
        Static InAgain As Boolean = False

        'If a network is not available we need this to detect in the browser switch to the 
        'manual input frame.  If something is on the page then we know that the server has
        'been contacted.  Once the server has been contacted we can assume network availability
        '(or at least that the page has been loaded from the cache)
        If WebBrowser.DocumentTitle <> "KeyCode" And InAgain = False Then
            grpBrowser.Visible = False
            grpManual.Visible = True
            butBack.Visible = False
        End If


        InAgain = True
    End Sub

    Private Sub butOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOk.Click

        Try

            Dim ks As New KeyCodeData
            Dim SerialNo, KeyCode, EndDate, UserLevel, controllerkey As String
            SerialNo = WebBrowser.Document.GetElementById("SerialNo").GetAttribute("value")
            KeyCode = WebBrowser.Document.GetElementById("Key").GetAttribute("value")
            EndDate = WebBrowser.Document.GetElementById("EndDate").GetAttribute("value")
            UserLevel = WebBrowser.Document.GetElementById("UserLevel").GetAttribute("value")
            controllerkey = WebBrowser.Document.GetElementById("ControllerKey").GetAttribute("value")
            If SerialNo = "" Or KeyCode = "" Or EndDate = "" Or UserLevel = "" Then
                Me.Close()
            Else
                ks.WriteRegKey(SerialNo, KeyCode, EndDate, UserLevel, controllerkey)
            End If
            Me.Close()
        Catch ex As Exception
            Me.Close()
        End Try

    End Sub

    Private Sub butBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBack.Click
        WebBrowser.GoBack()
    End Sub

End Class
