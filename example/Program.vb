' An example calling program: it checks the keycode of the serial number given on its command line and,
' when that fails, shows the keycode dialog; given a controller ID and password, it registers the controller.
'   Example SERIALNO [CONTROLLERID PASSWORD] [--offline]
Imports Keycode

Module Program
    <STAThread>
    Function Main(ByVal args As String()) As Integer
        Dim offline As Boolean = Array.IndexOf(args, "--offline") >= 0
        Dim values As String() = Array.FindAll(args, Function(arg) arg <> "--offline")
        If values.Length <> 1 AndAlso values.Length <> 3 Then
            Console.WriteLine("Usage: Example SERIALNO [CONTROLLERID PASSWORD] [--offline]")
            Return 2
        End If
        Dim serialNo As String = values(0)

        Dim keys As New KeyCodeData
        If Not CheckKeycode(keys, serialNo) Then
            Dim dialog As frmKeycode = If(offline, New frmKeycode(True), New frmKeycode(serialNo))
            dialog.ShowDialog()
            CheckKeycode(keys, serialNo)
        End If

        If values.Length = 3 Then
            Console.WriteLine("ControllerConfig: " + keys.ControllerConfig(serialNo, values(1), values(2)))
            Dim controller As New frmControllerID(serialNo, values(1))
            controller.ShowDialog()
        End If
        Return 0
    End Function

    ' Loads the stored keycodes and prints whether the serial number's keycode passes.
    Private Function CheckKeycode(ByVal keys As KeyCodeData, ByVal serialNo As String) As Boolean
        keys.Clear()
        keys.ReadFromRegistry()
        Dim valid As Boolean = keys.IsSerialNoOK(serialNo, True)
        Console.WriteLine("Keycode for " + serialNo + ": " + If(valid, "valid", "not valid") + ", user level " + CStr(keys.UserLevel))
        Return valid
    End Function
End Module
