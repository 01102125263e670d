''' <summary>
''' Opens a web configuration page for the serial number and controller ID given to the constructor,
''' and warns the user when the loaded page does not have the expected title.
''' </summary>
Public Class frmControllerID
    Private mSerialNo As String
    Private mControllerID As String
    Public Sub New(ByVal SerialNo As String, ByVal ControllerID As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSerialNo = SerialNo
        mControllerID = ControllerID

    End Sub
    Private Sub frmControllerID_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Builds the query string from the values the constructor stored, so they must be set
        ' before the form loads.
        WebBrowser.Navigate("http://service.example/MacConfig.aspx?SerialNo=" & mSerialNo & "&ControllerID=" & mControllerID)
    End Sub

    Private Sub WebBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser.DocumentCompleted
        ' A different title counts as failing to reach the configuration page. A matching title
        ' needs no further action.
        If WebBrowser.Document.Title <> "Controller ID" Then
            MsgBox("Failed to find the page http://service.example/MacConfig.aspx", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
    End Sub
End Class
