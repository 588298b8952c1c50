Public Class UserSettingsTests
    <Fact>
    Public Sub RoundTrip()
        ModMain.show_error = False
        ' Mono takes ApplicationData (APPDATA on Windows), where WriteLog writes, from XDG_CONFIG_HOME.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-tests-appdata")).FullName)
        XMLFlags.ReadUserXMLSettings("<Settings><skin>Dark</skin><checkoutfileopen>FALSE</checkoutfileopen>" &
            "<sort_wfmanage>NAME</sort_wfmanage><checkoutpath>NULL</checkoutpath><taskusers></taskusers></Settings>")
        Dim mmfVar As MMFVariables = SharedMMF.ReadObjectFromMMF(SharedMMF.MapMode.Client)
        Assert.Equal("Dark", mmfVar.SKIN)
        Assert.False(mmfVar.CHECKOUTFILEOPEN)
        Assert.Equal("NAME", SharedMMF.oDVVariables.SORT_WFMANAGE)
        SharedMMF.oDVVariables.SORT_WFMANAGE = "DATE"

        Dim doc As New Xml.XmlDocument
        doc.LoadXml(XMLFlags.SaveUserXMLSettings())
        Assert.Equal("Dark", doc.SelectSingleNode("//skin").InnerText)
        Assert.Equal("False", doc.SelectSingleNode("//checkoutfileopen").InnerText)
        Assert.Equal("DATE", doc.SelectSingleNode("//sort_wfmanage").InnerText)
        Assert.Equal("NULL", doc.SelectSingleNode("//checkoutpath").InnerText)
        Assert.Equal("All", doc.SelectSingleNode("//taskusers").InnerText)
        Assert.Equal("True", doc.SelectSingleNode("//startdocs").InnerText)
        Assert.Equal("", XMLFlags.getXml("CheckoutPath"))
    End Sub

    ' A record longer than the first one written to the server map (one DSN's name, then the list of 300 DSNs that the
    ' 64-bit helper writes there, longer than the map's first 4 KB page) is stored, and read back.
    <Fact>
    Public Sub ALongerRecordReplacesTheFirstOneInTheMap()
        ModMain.show_error = False
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-tests-appdata")).FullName)
        SharedMMF.WriteTagToMMFServer(SharedMMF.constMMFServer.dsnname, "Sales")
        Assert.Equal("Sales", CType(SharedMMF.ReadObjectFromMMF(SharedMMF.MapMode.Server), MMFVariablesServer).dsnname)
        Dim names(299) As String
        For i As Integer = 0 To 299 : names(i) = "Branch " & (i + 1).ToString("000") & " accounts" : Next
        Dim list As String = String.Join("♠", names)
        SharedMMF.WriteTagToMMFServer(SharedMMF.constMMFServer.dsnname, list)
        Assert.Equal(list, CType(SharedMMF.ReadObjectFromMMF(SharedMMF.MapMode.Server), MMFVariablesServer).dsnname)
    End Sub
End Class
