Imports System.Configuration
Imports Keycode
Imports Xunit

Public Class WebServiceTests
    Private Const UrlSetting As String = "Keycode_com_dalbetor_usservice_WebService"

    <Fact>
    Public Sub ControllerConfigReturnsTheRefusalAndStoresNothing()
        ' Mono's settings provider reads the entry assembly's config, and the test host has none:
        ' the URL of this test assembly's config is set here as .NET would have read it.
        Dim settings As ApplicationSettingsBase = GetType(KeyCodeData).Assembly.GetType("Keycode.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim section As ClientSettingsSection = ConfigurationManager.GetSection("applicationSettings/Keycode.My.MySettings")
        settings(UrlSetting) = section.Settings.Get(UrlSetting).Value.ValueXml.InnerText

        Dim data As New KeyCodeData
        Dim answer As String = data.ControllerConfig("TESTCTRL", "C-42", "secret")
        Assert.Contains("TESTCTRL", answer)
        Assert.Contains("C-42", answer)
        Assert.Null(My.Computer.Registry.CurrentUser.OpenSubKey("Software\Hexagon\ServiceUtils\KeyCodes\TESTCTRL"))
        Assert.Equal(Today.ToString("MM\/dd\/yyyy"), New com.dalbetor.usservice.WebService().TodaysDate())

        settings(UrlSetting) = "http://localhost:1/webservices/webservice.asmx"
        Assert.StartsWith("Unable to locate the website", data.ControllerConfig("TESTCTRL", "C-42", "secret"))
    End Sub
End Class
