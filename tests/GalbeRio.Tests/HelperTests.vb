''' <summary>
''' Checks shared helper functions directly, without a database: file and folder name cleanup, date
''' strings, escaping of _ [ ] and \, password and address checks, viewer choice by extension, and
''' edition titles; the constructor turns show_error off for each test.
''' </summary>
Public Class HelperTests
    Public Sub New()
        ModMain.show_error = False
    End Sub

    <Fact>
    Public Sub FileNameHelpers()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(dir)
        Dim f As String = Path.Combine(dir, "a.txt")
        Assert.Equal(f, chkFileExists(f))
        File.WriteAllText(f, "")
        ' Once a.txt exists, the free name adds -1 before the extension.
        Assert.EndsWith("a-1.txt", chkFileExists(f))
        ' Trailing dots of each path segment are removed, so A.\B..\C becomes A\B\C.
        Assert.Equal("A\B\C", RemovePeriodFromFolderName("A.\B..\C"))
        Assert.Equal("abc.txt", RemoveSpecialChars("a:b*c?.txt"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub DateStrings()
        Assert.Equal("3/14/2021", String_to_Date(#3/14/2021#))
        Assert.Equal("", String_to_Date(Nothing))
        Assert.Equal(#3/14/2021#, formatdate("3/14/2021 10:20:00"))
    End Sub

    <Fact>
    Public Sub SpecialCharacters()
        Dim s As String = "a_b[c]\d"
        ReplaceSpecialSQLCharacters(s)
        ' Each of _ [ ] and \ gets a backslash in front of it, changed in place because s is
        ' passed by reference.
        Assert.Equal("a\_b\[c\]\\d", s)
        Assert.True(Checkstring("a*b", "\/:*?"))
        Assert.False(Checkstring("ab", "\/:*?"))
        ' The tab becomes a space and the trailing Chr(160) leaves nothing, giving a b.
        Assert.Equal("a b", RemoveUnreadablechrs("a" & vbTab & "b" & Chr(160)))
    End Sub

    <Fact>
    Public Sub PasswordStrength()
        Assert.True(CheckPasswordStrength("abcdef123!"))
        ' This has the same length as the passing one but no symbol, and it fails; ab1! has all
        ' three kinds yet fails as well.
        Assert.False(CheckPasswordStrength("abcdefghi1"))
        Assert.False(CheckPasswordStrength("ab1!"))
    End Sub

    <Fact>
    Public Sub EmailAddressIsChecked()
        Assert.True(ValidEmailAddress("a.b@example.com; c@example.org"))
        Assert.False(ValidEmailAddress("not an address"))
    End Sub

    <Fact>
    Public Sub ViewerTypeByExtension()
        ' The extension table is filled first so that .JBIG2 maps to GDViewer; upper-case .JBIG2
        ' and the dotless xlsx are matched as well.
        FillGDPictureSupoortedExtensions()
        Assert.Equal(ViewerType.GDViewer, CanOpenbyDevExpress(".JBIG2"))
        Assert.Equal(ViewerType.RTF, CanOpenbyDevExpress(".docx"))
        Assert.Equal(ViewerType.SpreadSheet, CanOpenbyDevExpress("xlsx"))
        Assert.Equal(ViewerType.Email, CanOpenbyDevExpress(".msg"))
        Assert.Equal(ViewerType.AutoCadDrawing, CanOpenbyDevExpress(".dwg"))
        Assert.Equal(ViewerType.Unknown, CanOpenbyDevExpress(".zip"))
        Assert.False(CanConvertPDFWhileCheckIn("a.pdf"))
        Assert.True(CanConvertPDFWhileCheckIn("a.tif"))
        Assert.False(CanConvertPDFWhileCheckIn("a.eml"))
    End Sub

    <Fact>
    Public Sub TitlesFollowEdition()
        setEnterpriseSB(False)
        Assert.Equal("Melranex SB Client", strDVTitleClient)
        Assert.Equal("Melranex Small Business - Server Manager", strDVTitleLongServer)
        Assert.False(ShowWorkFlow)
        ' The edition state is shared, so it is set back with True for the other tests.
        setEnterpriseSB(True)
    End Sub
End Class
