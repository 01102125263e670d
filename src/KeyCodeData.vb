' Holds a collection of licence keycodes per serial number and checks whether a serial number
' carries a valid key for this user and machine. Entries are loaded from per-serial registry
' subkeys or from a line-based XML file, and the web service call in ControllerConfig writes new
' ones back through WriteRegKey. Validation looks up an entry with Find, builds a string from the
' serial, an identity (user name, computer name, C: volume serial), the expiry date and the user
' level, and compares the key against an MD5-derived code in IsKeyOK. IsSerialNoOK wraps this with
' retries and, optionally, a System event log check on the clock.
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Collections

''' <summary>
''' Exposed to COM under these fixed class, interface and events GUIDs; changing them changes the
''' COM identity that callers register against.
''' </summary>
<ComClass(KeyCodeData.ClassId, KeyCodeData.InterfaceId, KeyCodeData.EventsId)>
Public Class KeyCodeData
    Inherits CollectionBase

    Public Const ClassId As String = "fe193670-8044-4ec5-87ac-a27add13ffc1"
    Public Const InterfaceId As String = "fbf2a891-0619-4277-86a1-a59466aa0c0f"
    Public Const EventsId As String = "06f65062-2553-4632-add5-c3acbf74b237"

    ''' <summary>
    ''' Alphabet of exactly 32 characters, so a value taken Mod 32 in IsKeyOK always indexes one of
    ''' them.
    ''' </summary>
    Private Const VALID_CHARS As String = "0123456789ABCDEFGHJKLMNPQRTUVWXY"

    Public Sub New()
        MyBase.New()
    End Sub

    'Keycode and Finishing
    Public Class KeyCode
        'vol file fields
        Public SerialNo As String
        ''' <summary>
        ''' Stored as month/day/year text; LocalDate turns it into a Date.
        ''' </summary>
        Public Dateval As String
        Public Key As String
        ''' <summary>
        ''' Highest value across all entries is reported by the collection's UserLevel property.
        ''' </summary>
        Public UserLevel As Integer
        ''' <summary>
        ''' Lowercased identity string captured when the entry is read from the registry; used in
        ''' place of the live identity when credentials are not checked against the current machine.
        ''' </summary>
        Public UserInfo As String

        'non vol file fields
        Public [Type] As Integer
        Public PosLimit As New Point3D
        Public NegLimit As New Point3D
        Public PartSensor As Integer
        Public ControllerKey As String
        Public Class Point3D
            Private m_X As Decimal
            Private m_Y As Decimal
            Private m_Z As Decimal
            Public Sub New()

            End Sub
            Public Sub New(ByVal X As Decimal, ByVal Y As Decimal, ByVal Z As Decimal)
                Me.X = X
                Me.Y = Y
                Me.Z = Z
            End Sub
            Public Sub XYZ(ByVal X As Decimal, ByVal Y As Decimal, ByVal Z As Decimal)
                m_X = X
                m_Y = Y
                m_Z = Z
            End Sub
            Public Property X() As Decimal
                Set(ByVal value As Decimal)
                    m_X = value
                End Set
                Get
                    Return m_X
                End Get
            End Property
            Public Property Y() As Decimal
                Set(ByVal value As Decimal)
                    m_Y = value
                End Set
                Get
                    Return m_Y
                End Get
            End Property
            Public Property Z() As Decimal
                Set(ByVal value As Decimal)
                    m_Z = value
                End Set
                Get
                    Return m_Z
                End Get
            End Property
            Public Function Plus(ByVal pnt As Point3D) As Point3D
                Return New Point3D(X + pnt.X, Y + pnt.Y, Z + pnt.Z)
            End Function
            Public Function Minus(ByVal pnt As Point3D) As Point3D
                Return New Point3D(X - pnt.X, Y - pnt.Y, Z - pnt.Z)
            End Function
        End Class
        ''' <summary>
        ''' Per-axis span between the limits, e.g. PosLimit (10,5,2) minus NegLimit (-10,-5,0) gives
        ''' (20,10,2).
        ''' </summary>
        Public ReadOnly Property TotalTravel() As Point3D
            Get
                Return PosLimit.Minus(NegLimit)
            End Get
        End Property

        ''' <summary>
        ''' Splits on "/" and takes pieces(2) as year, pieces(0) as month and pieces(1) as day; any
        ''' text without exactly three pieces gives the fixed fallback date, and a non-numeric piece
        ''' makes CInt throw.
        ''' </summary>
        Public ReadOnly Property LocalDate() As Date
            Get
                Dim pieces As String() = Dateval.Split(New Char() {"/"c})
                If pieces.Length <> 3 Then Return New Date(2000, 1, 1)
                Return New Date(CInt(pieces(2)), CInt(pieces(0)), CInt(pieces(1)))
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Opens the keycodes key writable because invalid subkeys are deleted at the end. Each subkey
    ''' name is a serial number and must carry Date, Key and UserLevel values; entries that are
    ''' missing a value, already expired, have a non-numeric level or a key not 25 characters long
    ''' are queued for deletion, and the rest are merged into the collection.
    ''' </summary>
    Public Sub ReadFromRegistry()
        Dim KC As KeyCode
        Dim arrInvalid As New ArrayList
        Dim KeyCodes As RegistryKey

        KeyCodes = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Hexagon\ServiceUtils\KeyCodes", True)
        If Not KeyCodes Is Nothing Then

            'Fill the table from the registry key sub keys of SerialNo.
            Dim subKeyNames As String() = KeyCodes.GetSubKeyNames
            For Each sKeyName As String In subKeyNames
                KC = New KeyCode
                KC.SerialNo = sKeyName

                Dim SerialRegKey As RegistryKey
                Dim Dateval As String
                Dim Key As String
                Dim UserLevel As String
                Dim [Type] As String

                SerialRegKey = KeyCodes.OpenSubKey(sKeyName)
                Dateval = SerialRegKey.GetValue("Date")
                Key = SerialRegKey.GetValue("Key")
                UserLevel = SerialRegKey.GetValue("UserLevel")
                [Type] = SerialRegKey.GetValue("Type")


                'sort valid for invalid

                If Dateval <> "" And Key <> "" And UserLevel <> "" Then
                    ' LocalDate always returns a Date, so a malformed but slash-split date reaches
                    ' the expiry check instead of being rejected here.
                    If IsDate(LocalDate(Dateval)) = False Then
                        arrInvalid.Add(sKeyName)
                        Continue For
                    End If
                    ' A date earlier than now means the key has expired, so the subkey is removed.
                    If Date.Compare(LocalDate(Dateval), Now) < 0 Then
                        arrInvalid.Add(sKeyName)
                        Continue For
                    End If
                    If IsNumeric(UserLevel) = False Then
                        arrInvalid.Add(sKeyName)
                        Continue For
                    End If
                    ' 25 characters matches the 9 kept characters plus the 16 generated ones that
                    ' IsKeyOK produces.
                    If Key.Length <> 25 Then
                        arrInvalid.Add(sKeyName)
                        Continue For
                    End If


                    KC.Dateval = SerialRegKey.GetValue("Date")
                    KC.Key = SerialRegKey.GetValue("Key")
                    KC.UserLevel = SerialRegKey.GetValue("UserLevel")
                    KC.ControllerKey = SerialRegKey.GetValue("ControllerKey")
                    ' The identity is taken from the current session, not from the registry, and
                    ' lowercased to match the lowercase attempt in IsSerialNoOK_1.
                    KC.UserInfo = LCase(UserName + ComputerName + HardDriveNo)
                    If [Type] <> "" Then
                        If IsNumeric([Type]) Then KC.Type = CInt([Type])
                    End If
                    'See if Serial No exists
                    Dim N As KeyCode = Find(KC.SerialNo)
                    ' Find also matches with a leading zero added or removed, so subkeys such as
                    ' "0123" and "123" are treated as the same serial.
                    If N Is Nothing Then
                        'Serial No doesn't exist. Just add it
                        Add(KC)
                    Else
                        'Serial No exists.  If new one has greater date then replace it.
                        If Date.Compare(KC.LocalDate, N.LocalDate) > 0 Then
                            'replace entry
                            Me.Remove(N)
                            Add(KC)
                        Else
                            ' When the stored entry is at least as recent it is kept, but it still
                            ' takes this subkey's controller key and user level.
                            N.ControllerKey = KC.ControllerKey
                            N.UserLevel = KC.UserLevel
                        End If
                    End If
                Else
                    arrInvalid.Add(sKeyName)
                End If
            Next
            ' Deletion runs only after every subkey has been read, working from the queued names.
            For i As Integer = 0 To arrInvalid.Count - 1
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Hexagon\ServiceUtils\KeyCodes\" + arrInvalid(i))
            Next
            KeyCodes.Close()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the file is missing or its extension does not contain ".XML" in any case.
    ''' The parser is line-based: after a line containing &lt;KeyCode&gt; the next five lines must
    ''' be SerialNo, Dateval, Key, UserLevel and UserInfo in that order, and the entry is added when
    ''' a &lt;/KeyCode&gt; line is met. A block cut short at the end of the file makes the index run
    ''' past the array, and a non-numeric UserLevel makes CInt throw.
    ''' </summary>
    Public Sub ReadFromXmlFile(ByVal FileName As String)
        Dim i As Integer
        Dim KC As KeyCode
        If File.Exists(FileName) = False Then Return
        If Path.GetExtension(FileName).ToUpper.IndexOf(".XML") = -1 Then Return
        Dim fileLines As String()
        fileLines = File.ReadAllLines(FileName)
        For i = 0 To fileLines.Length - 1
            If fileLines(i).IndexOf("<KeyCode>") > -1 Then
                'read lines
                KC = New KeyCode
                KC.SerialNo = fileLines(i + 1).Replace("<SerialNo>", "").Replace("</SerialNo>", "").Trim()
                KC.Dateval = fileLines(i + 2).Replace("<Dateval>", "").Replace("</Dateval>", "").Trim()
                KC.Key = fileLines(i + 3).Replace("<Key>", "").Replace("</Key>", "").Trim()
                KC.UserLevel = CInt(fileLines(i + 4).Replace("<UserLevel>", "").Replace("</UserLevel>", "").Trim())
                KC.UserInfo = fileLines(i + 5).Replace("<UserInfo>", "").Replace("</UserInfo>", "").Trim()
            ElseIf fileLines(i).IndexOf("</KeyCode>") > -1 Then
                Add(KC)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same parsing as KeyCode.LocalDate, used on raw registry text before an entry exists.
    ''' </summary>
    Private Function LocalDate(ByVal UsDate As String) As Date
        Dim pieces As String() = UsDate.Split(New Char() {"/"c})
        If pieces.Length <> 3 Then Return New Date(2000, 1, 1)
        Return New Date(CInt(pieces(2)), CInt(pieces(0)), CInt(pieces(1)))

    End Function

    Public Overridable Function Add(ByVal value As KeyCode) As Integer
        List.Add(value)
    End Function

    Public Overridable Function Remove(ByVal value As KeyCode) As Integer
        List.Remove(value)
    End Function

    ''' <summary>
    ''' Reading an index out of range returns Nothing instead of throwing; assigning one still goes
    ''' straight to the list.
    ''' </summary>
    Public Overridable Property Item(ByVal index As Integer) As KeyCode
        'The element at the specified index.
        Get
            Try
                Return CType(List(index), KeyCode)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal kc As KeyCode)
            List(index) = kc
        End Set
    End Property

    ''' <summary>
    ''' Matches serial numbers case-insensitively. If no exact match exists it retries with the
    ''' leading zero toggled: "0123" is retried as "123", and "123" as "0123". Returns the first
    ''' match in list order, or Nothing.
    ''' </summary>
    Public Function Find(ByVal SerialNo As String) As KeyCode

        For i As Integer = 0 To List.Count - 1
            If List(i).SerialNo.ToString.ToUpper = SerialNo.ToUpper Then
                Return List(i)
            End If
        Next
        'try without or with leading zero
        If Left(SerialNo, 1) = "0" Then
            For i As Integer = 0 To List.Count - 1
                If List(i).SerialNo.ToString.ToUpper = Mid(SerialNo, 2).ToUpper Then
                    Return List(i)
                End If
            Next
        Else
            For i As Integer = 0 To List.Count - 1
                If List(i).SerialNo.ToString.ToUpper = "0" + SerialNo.ToUpper Then
                    Return List(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs a WMI query for System event log entries written after today plus two days, with a 300
    ''' ms timeout. The first match has each property appended as "name,value" (or just the name
    ''' when the value is null) to temp.txt in the application data folder, and the result becomes
    ''' True. Any query error is swallowed and leaves the result False.
    ''' </summary>
    Public Function HasClockChanged() As Boolean
        Dim ManOS, WQL As String
        Dim ManQry As ManagementObjectSearcher
        ManOS = "root\CIMV2"
        WQL = "SELECT * FROM Win32_NTLogEvent WHERE TimeWritten > '"
        ManQry = New ManagementObjectSearcher(ManOS, WQL + Today.AddDays(2).ToShortDateString + "' AND Logfile = 'System'")
        ManQry.Options.Timeout = New TimeSpan(0, 0, 0, 0, 300)
        HasClockChanged = False
        Try
            For Each MngObj As ManagementObject In ManQry.Get()
                Dim SW As StreamWriter
                SW = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\temp.txt")
                For Each prp As PropertyData In MngObj.Properties
                    If Not prp.Value Is Nothing Then
                        SW.WriteLine(prp.Name.ToString + "," + prp.Value.ToString)
                    Else
                        SW.WriteLine(prp.Name.ToString)
                    End If
                Next
                SW.Close()
                HasClockChanged = True
                Exit For
            Next
        Catch ex As Exception

        End Try
        ManQry.Dispose()
    End Function

    ''' <summary>
    ''' Passed_Special marks a key that matched only when an extra "S"/"s" was appended to the
    ''' identity string.
    ''' </summary>
    Enum eKeyStatus
        Failed = 0
        Passed = 1
        Passed_Special = 2
    End Enum

    ''' <summary>
    ''' Tries up to eight combinations and returns on the first key that IsKeyOK accepts. The outer
    ''' loop repeats the search with hyphens stripped from a copy of the serial, so the caller's
    ''' string is never changed. The middle loop appends "S" on its second pass and reports
    ''' Passed_Special on a match. The inner loop first uses the identity as built, then a
    ''' lowercased identity with "s". Each attempt looks up the exact serial, then the leading-zero
    ''' variant.
    ''' </summary>
    Private Function IsSerialNoOK_1(ByRef SerialNo As String, ByVal UseActualCredentials As Boolean) As eKeyStatus
        Dim key As KeyCode
        Dim sUser As String = UserName + ComputerName + HardDriveNo
        Dim sSerialNo As String = String.Copy(SerialNo)
        For retryWithoutHyphen = 1 To 2
            If retryWithoutHyphen = 2 Then
                sSerialNo = sSerialNo.Replace("-", "")
            End If
            For retryWithUserCredentialsS = 1 To 2
                'if users has changed their username,computername or machined then check for those keycodes that includ those old creds can't do now
                For retryOnLastChar = 1 To 2
                    If retryOnLastChar = 1 Then
                        key = Find(sSerialNo)
                        If key IsNot Nothing Then
                            ' Without actual credentials the identity comes from the stored
                            ' UserInfo, so a key can validate on a machine other than the one it
                            ' was issued for.
                            If UseActualCredentials = False Then sUser = key.UserInfo
                            If retryWithUserCredentialsS = 2 Then sUser += "S"
                            ' The string hashed is serial + identity + date text + user level, the
                            ' same order used when the key was generated.
                            If Me.IsKeyOK(key.Key, key.SerialNo + sUser + key.Dateval + CStr(key.UserLevel)) = True Then
                                If retryWithUserCredentialsS = 1 Then
                                    Return eKeyStatus.Passed
                                Else
                                    Return eKeyStatus.Passed_Special
                                End If
                            End If
                        End If
                        If Left(sSerialNo, 1) = "0" Then
                            key = Find(Mid(sSerialNo, 2))
                            ' Jumps to the next inner-loop pass; the label sits just before Next.
                            If key Is Nothing Then GoTo Continue_For_1
                            If UseActualCredentials = False Then sUser = key.UserInfo
                            If retryWithUserCredentialsS = 2 Then sUser += "S"
                            If Me.IsKeyOK(key.Key, key.SerialNo + sUser + key.Dateval + CStr(key.UserLevel)) = False Then GoTo Continue_For_1
                            If retryWithUserCredentialsS = 1 Then
                                Return eKeyStatus.Passed
                            Else
                                Return eKeyStatus.Passed_Special
                            End If
                        Else
                            key = Find("0" + sSerialNo)
                            If key Is Nothing Then GoTo Continue_For_1
                            If UseActualCredentials = False Then sUser = key.UserInfo
                            If retryWithUserCredentialsS = 2 Then sUser += "S"
                            If Me.IsKeyOK(key.Key, key.SerialNo + sUser + key.Dateval + CStr(key.UserLevel)) = False Then GoTo Continue_For_1
                            If retryWithUserCredentialsS = 1 Then
                                Return eKeyStatus.Passed
                            Else
                                Return eKeyStatus.Passed_Special
                            End If
                        End If
                    Else
                        ' The second pass rebuilds the identity in lowercase, because a key may
                        ' have been generated from a lowercase identity.
                        sUser = LCase(UserName + ComputerName + HardDriveNo)
                        key = Find(sSerialNo)
                        If key IsNot Nothing Then
                            If UseActualCredentials = False Then sUser = key.UserInfo.ToLower
                            If retryWithUserCredentialsS = 2 Then sUser += "s"
                            If Me.IsKeyOK(key.Key, key.SerialNo + sUser + key.Dateval + CStr(key.UserLevel)) = True Then
                                If retryWithUserCredentialsS = 1 Then
                                    Return eKeyStatus.Passed
                                Else
                                    Return eKeyStatus.Passed_Special
                                End If
                            End If
                        End If
                        If Left(sSerialNo, 1) = "0" Then
                            key = Find(Mid(sSerialNo, 2))
                            If key Is Nothing Then GoTo Continue_For_1
                            If UseActualCredentials = False Then sUser = key.UserInfo.ToLower
                            If retryWithUserCredentialsS = 2 Then sUser += "s"
                            If Me.IsKeyOK(key.Key, key.SerialNo + sUser + key.Dateval + CStr(key.UserLevel)) = False Then GoTo Continue_For_1
                            If retryWithUserCredentialsS = 1 Then
                                Return eKeyStatus.Passed
                            Else
                                Return eKeyStatus.Passed_Special
                            End If
                        Else
                            key = Find("0" + sSerialNo)
                            If key IsNot Nothing Then
                                If UseActualCredentials = False Then sUser = key.UserInfo.ToLower
                                If retryWithUserCredentialsS = 2 Then sUser += "s"
                                If Me.IsKeyOK(key.Key, key.SerialNo + sUser + key.Dateval + CStr(key.UserLevel)) = True Then
                                    If retryWithUserCredentialsS = 1 Then
                                        Return eKeyStatus.Passed
                                    Else
                                        Return eKeyStatus.Passed_Special
                                    End If
                                End If
                            End If
                        End If
                    End If
Continue_For_1:
                Next
            Next
        Next
        Return eKeyStatus.Failed
    End Function

    ''' <summary>
    ''' With higher security the live identity is tried first and the stored UserInfo second; either
    ''' pass is then cancelled if HasClockChanged finds event log entries dated ahead, showing a
    ''' message box. Without it only the stored identity is tried, and both Passed and
    ''' Passed_Special count as success.
    ''' </summary>
    Public Function IsSerialNoOK(ByRef SerialNo As String, ByVal UseHigherSecurity As Boolean) As Boolean
        If UseHigherSecurity = True Then
            Dim retCode As eKeyStatus

            retCode = IsSerialNoOK_1(SerialNo, True)
            Select Case retCode
                Case eKeyStatus.Failed
                    retCode = IsSerialNoOK_1(SerialNo, False)
                    Select Case retCode
                        Case eKeyStatus.Failed
                            Return False
                        Case eKeyStatus.Passed, eKeyStatus.Passed_Special
                            If HasClockChanged() = True Then
                                MsgBox("This computer has been tampered with and consequently the keycode can not be validated", vbExclamation, "Keycode Security")
                                Return False
                            Else
                                Return True
                            End If
                    End Select
                Case eKeyStatus.Passed, eKeyStatus.Passed_Special
                    If HasClockChanged() = True Then
                        MsgBox("This computer has been tampered with and consequently the keycode can not be validated", vbExclamation, "Keycode Security")
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Else
            Select Case IsSerialNoOK_1(SerialNo, False)
                Case eKeyStatus.Failed
                    Return False
                Case Else
                    Return True
            End Select
        End If

    End Function



    ''' <summary>
    ''' Sends the lowercased identity, password, serial and controller ID to the web service. A call
    ''' failure returns a message telling the user to register later. A reply that does not split
    ''' into exactly five comma fields is returned as its first field, treated as an error text for
    ''' the caller. A five-field reply is stored (field 3 serial, 0 key, 1 end date, 2 user level, 4
    ''' controller key) and an empty string signals success.
    ''' </summary>
    Public Function ControllerConfig(ByVal SerialNumber As String, ByVal ControllerID As String, ByVal Password As String) As String
        Dim Binding As New com.dalbetor.usservice.WebService
        Dim Results As String
        Try
            Results = Binding.ControllerConfig(LCase(UserName + ComputerName + HardDriveNo), Password, SerialNumber, ControllerID)
        Catch ex As Exception
            Return "Unable to locate the website http://licensing.example" + vbNewLine + _
            "When you have connection use the menu option 'Tools\Register DC Controller ID...' to register this Controller."
        End Try
        Dim Data As String() = Results.Split(New Char() {","c})
        If Data.Length <> 5 Then Return Data(0)
        WriteRegKey(Data(3), Data(0), Data(1), Data(2), Data(4))
        Return ""
    End Function


    ''' <summary>
    ''' Writes the values ReadFromRegistry expects under a subkey named after the serial number,
    ''' creating it if needed; the controller key is written only when non-empty, so an earlier one
    ''' is left in place.
    ''' </summary>
    Public Sub WriteRegKey(ByVal SerialNo As String, ByVal Key As String, ByVal EndDate As String, ByVal UserLevel As String, Optional ByVal ControllerKey As String = "")
        ' Write key
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Hexagon\ServiceUtils\KeyCodes\" + SerialNo, "Key", Key)
        ' Write Date
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Hexagon\ServiceUtils\KeyCodes\" + SerialNo, "Date", EndDate)
        ' Write UserLevel
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Hexagon\ServiceUtils\KeyCodes\" + SerialNo, "UserLevel", UserLevel)
        If ControllerKey <> "" Then
            'Write ControllerKey
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Hexagon\ServiceUtils\KeyCodes\" + SerialNo, "ControllerKey", ControllerKey)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds a key from its first 9 characters and compares it with the whole key. The 9
    ''' characters plus sAppChars are hashed, the digest is read as 16 hex pairs, and each byte Mod
    ''' 32 picks a character from VALID_CHARS: pair "FF" is 255, 255 Mod 32 = 31, giving "Y"; pair
    ''' "20" is 32, giving "0". The result is 9 + 16 = 25 characters, compared after trimming both
    ''' sides.
    ''' </summary>
    Private Function IsKeyOK(ByRef sKey As String, ByRef sAppChars As String) As Boolean
        Dim oMD5 As CMD5 = New CMD5
        Dim sL9 As String
        Dim sCall As String
        Dim sFinalMD5 As String
        Dim sChar As String
        Dim sReturn As String
        Dim iTempInt As Integer
        sL9 = Left(sKey, 9)
        sCall = sL9 + sAppChars
        sFinalMD5 = oMD5.MD5(sCall)
        sReturn = sL9
        For iCount As Integer = 1 To 16
            ' Mid$ is 1-based, so pass iCount reads characters 2*iCount-1 and 2*iCount; the digest
            ' must hold at least 32 hex characters.
            iTempInt = CInt("&H" + Mid$(sFinalMD5, iCount * 2 - 1, 2)) Mod 32
            sChar = Mid$(VALID_CHARS, iTempInt + 1, 1)
            sReturn = sReturn + sChar
        Next
        IsKeyOK = (sReturn.Trim = sKey.Trim)
    End Function


    Public ReadOnly Property UserName() As String
        Get
            ' Taken from the USERNAME environment variable, so it follows whatever the current
            ' process environment holds.
            Return My.Application.GetEnvironmentVariable("UserName")
        End Get
    End Property

    Public ReadOnly Property ComputerName() As String
        Get
            Dim name As String
            name = My.Computer.Name
            name = name.Remove(name.Length - 1, 1)
            Return name
        End Get
    End Property

    ''' <summary>
    ''' Volume serial number of C: as returned by GetVolumeInformation, formatted as a signed
    ''' integer so it may start with "-"; the other returned values are ignored. If the call fails
    ''' the serial stays 0.
    ''' </summary>
    Public ReadOnly Property HardDriveNo() As String
        Get
            Dim lpVolumeSerialNumber As Integer
            Dim lpMaximumComponentLength As Integer
            Dim lpFileSystemFlags As Integer
            Dim lpVolumeNameBuffer As New System.Text.StringBuilder(260)
            Dim lpFileSystemNameBuffer As New System.Text.StringBuilder(260)
            Dim driv As String = "c:\"

            GetVolumeInformation(driv, lpVolumeNameBuffer, 260, lpVolumeSerialNumber, lpMaximumComponentLength, lpFileSystemFlags, lpFileSystemNameBuffer, 260)

            Return lpVolumeSerialNumber.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Largest UserLevel across all entries, or 0 when the collection is empty or all levels are
    ''' zero or negative.
    ''' </summary>
    Public ReadOnly Property UserLevel() As Short
        Get
            Dim MaxUser As Short = 0
            Dim tmpUserLevel As Short = 0
            For Each key As KeyCode In Me
                tmpUserLevel = key.UserLevel
                If tmpUserLevel > MaxUser Then
                    MaxUser = tmpUserLevel
                End If
            Next
            Return MaxUser
        End Get
    End Property

    ''' <summary>
    ''' ANSI entry point; ByRef integers receive the serial, maximum component length and flags, and
    ''' the StringBuilders receive the volume and file system names up to 260 characters.
    ''' </summary>
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" ( _
    ByVal lpRootPathName As String, _
    ByVal lpVolumeNameBuffer As System.Text.StringBuilder, _
    ByVal nVolumeNameSize As Integer, _
    ByRef lpVolumeSerialNumber As Integer, _
    ByRef lpMaximumComponentLength As Integer, _
    ByRef lpFileSystemFlags As Integer, _
    ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, _
    ByVal nFileSystemNameSize As Integer) As Integer
End Class
