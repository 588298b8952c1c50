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
End Class
