' Tests KeyCodeData on its own: keys written to the current user's registry and read back, Find
' matching serial numbers with or without a leading zero, loading KeyCode blocks from an XML file,
' refusing a key that looks valid but was never issued, and the per-axis arithmetic of
' TotalTravel.
Imports System.IO
Imports Keycode
Imports Xunit

Public Class KeyCodeDataTests
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER where WriteRegKey stores one subkey per serial number;
    ''' IsStored and the cleanup depend on it.
    ''' </summary>
    Private Const KeyRoot As String = "Software\Hexagon\ServiceUtils\KeyCodes\"
    Private Const WellFormedKey As String = "ABCDEFGHJ0123456789KLMNPQ"

    Private Shared Function UsDate(ByVal d As Date) As String
        ' The escaped slashes keep each '/' literal, so the text is MM/dd/yyyy whatever date
        ' separator the current culture uses.
        Return d.ToString("MM\/dd\/yyyy")
    End Function

    Private Shared Function IsStored(ByVal SerialNo As String) As Boolean
        Return My.Computer.Registry.CurrentUser.OpenSubKey(KeyRoot + SerialNo) IsNot Nothing
    End Function

    <Fact>
    Public Sub RegistryKeepsValidKeysAndDeletesTheRest()
        Dim data As New KeyCodeData
        Dim future As String = UsDate(Today.AddYears(1))
        ' Each of the other three keys differs from TESTGOOD in one field: an expiry of yesterday,
        ' a three-letter key, or a user level that is not a number. The test expects
        ' ReadFromRegistry to load only TESTGOOD and to delete the other subkeys.
        data.WriteRegKey("TESTGOOD", WellFormedKey, future, "3", "CTRL")
        data.WriteRegKey("TESTEXPIRED", WellFormedKey, UsDate(Today.AddDays(-1)), "3")
        data.WriteRegKey("TESTSHORT", "ABC", future, "3")
        data.WriteRegKey("TESTLEVEL", WellFormedKey, future, "high")
        Try
            data.ReadFromRegistry()
            Dim good As KeyCodeData.KeyCode = data.Find("TESTGOOD")
            Assert.NotNull(good)
            Assert.Equal(future, good.Dateval)
            Assert.Equal(3, good.UserLevel)
            Assert.Equal("CTRL", good.ControllerKey)
            ' The expected UserInfo is the lower-cased user, computer and hard drive text, the
            ' same triple the keycode dialog shows.
            Assert.Equal(LCase(data.UserName + data.ComputerName + data.HardDriveNo), good.UserInfo)
            For Each dropped As String In {"TESTEXPIRED", "TESTSHORT", "TESTLEVEL"}
                Assert.Null(data.Find(dropped))
                Assert.False(IsStored(dropped), dropped)
            Next
            Assert.True(IsStored("TESTGOOD"))
        Finally
            ' Only TESTGOOD is removed here, since the test expects ReadFromRegistry to have
            ' deleted the others.
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree(KeyRoot + "TESTGOOD")
        End Try
    End Sub

    <Fact>
    Public Sub FindTriesWithAndWithoutLeadingZeroAndUserLevelIsTheHighest()
        Dim data As New KeyCodeData
        data.Add(New KeyCodeData.KeyCode With {.SerialNo = "0123", .UserLevel = 2})
        data.Add(New KeyCodeData.KeyCode With {.SerialNo = "456", .UserLevel = 7})
        ' Searching for 123 finds 0123 by adding a leading zero, and searching for 0456 finds 456
        ' by dropping one. 789 is stored in neither form.
        Assert.Equal("0123", data.Find("123").SerialNo)
        Assert.Equal("456", data.Find("0456").SerialNo)
        Assert.Null(data.Find("789"))
        ' The set's UserLevel is 7, the higher of the two levels, compared as a Short.
        Assert.Equal(7S, data.UserLevel)
    End Sub

    <Fact>
    Public Sub XmlFileAddsEachKeyCodeBlock()
        ' In this format string, {0} is the line break, {1} the serial number and {2} the user
        ' level; each formatted block is one KeyCode element.
        Dim block As String = "<KeyCode>{0}<SerialNo>{1}</SerialNo>{0}<Dateval>12/31/2030</Dateval>{0}<Key>" + WellFormedKey + "</Key>{0}<UserLevel>{2}</UserLevel>{0}<UserInfo>someone</UserInfo>{0}</KeyCode>{0}"
        Dim text As String = "<KeyCodes>" + vbLf + String.Format(block, vbLf, "1001", 4) + String.Format(block, vbLf, "1002", 5) + "</KeyCodes>"
        Dim xmlFile As String = Path.Combine(Path.GetTempPath(), "keycodes-test.xml")
        Dim txtFile As String = Path.ChangeExtension(xmlFile, ".txt")
        File.WriteAllText(xmlFile, text)
        File.WriteAllText(txtFile, text)
        Try
            Dim data As New KeyCodeData
            data.ReadFromXmlFile(xmlFile)
            Assert.Equal(2, data.Count)
            Assert.Equal("12/31/2030", data.Find("1001").Dateval)
            Assert.Equal(5, data.Find("1002").UserLevel)
            Assert.Equal("someone", data.Find("1002").UserInfo)

            Dim other As New KeyCodeData
            ' The same text under a .txt name, and a file that does not exist, are both expected
            ' to load nothing, so the count stays zero.
            other.ReadFromXmlFile(txtFile)
            other.ReadFromXmlFile(xmlFile + ".missing.xml")
            Assert.Equal(0, other.Count)
        Finally
            File.Delete(xmlFile)
            File.Delete(txtFile)
        End Try
    End Sub

    <Fact>
    Public Sub SerialNoWithAKeyNeverIssuedIsRefused()
        Dim data As New KeyCodeData
        ' Every field matches this machine and is unexpired, but the key is made up, so both the
        ' exact serial number and the form without its leading zero are expected to be refused.
        data.Add(New KeyCodeData.KeyCode With {.SerialNo = "0123", .Dateval = UsDate(Today.AddYears(1)), .Key = WellFormedKey, .UserLevel = 3,
                                              .UserInfo = LCase(data.UserName + data.ComputerName + data.HardDriveNo)})
        Assert.False(data.IsSerialNoOK("0123", False))
        Assert.False(data.IsSerialNoOK("123", True))
    End Sub

    <Fact>
    Public Sub TotalTravelIsPosLimitMinusNegLimit()
        Dim kc As New KeyCodeData.KeyCode
        ' TotalTravel subtracts NegLimit from PosLimit on each axis: 10 - (-1) = 11, 20 - 5 = 15,
        ' 30 - 30 = 0.
        kc.PosLimit.XYZ(10, 20, 30)
        kc.NegLimit.XYZ(-1, 5, 30)
        Dim travel As KeyCodeData.KeyCode.Point3D = kc.TotalTravel
        Assert.Equal({11D, 15D, 0D}, {travel.X, travel.Y, travel.Z})
    End Sub
End Class
