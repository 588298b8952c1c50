Imports System.Data.SqlClient
Imports System.Reflection
Imports Microsoft.Win32
Imports ValreZa

Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO SETTING (SR_NO,OCRENABLE) VALUES (1,0)")
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OCR_FLAG,FILEDELETEFLAG,DOCUMENT) VALUES ('FL00000001','scan.pdf','FD00000001',1,'N',@p0)", Text.Encoding.ASCII.GetBytes("%PDF-1.4"))
        ' a document the pass is working on (OCR_FLAG 10), whose stored content the version test keeps
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OCR_FLAG,FILEDELETEFLAG,VERSIONS,DOCUMENT) VALUES ('FL00000002','letter.pdf','FD00000001',10,'N',1,@p0)", Text.Encoding.ASCII.GetBytes("%PDF-1.4 letter"))
    End Sub

    Private Sub Started()
        ' The values 014's server setup writes for the OCR service: run at once, PDFs of every queue.
        SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "OCRRunMode", 1)
        SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "OCRPDFImports", "True")
        ' the trial flags setup writes on a new install (fmrser)
        SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "Opcnt", "eo8Gw3XVF6FT+5c01r380g==")
        SetRegistry(Registry.LocalMachine, "Software\SYSDSBK", "OFLAG", "iN78Js2Rt1r9tDW4XNzxGg==")
    End Sub
End Class

''' <summary>The OCR service's queue pass (dvOCRSB.exe, service MelranexOCRSB).</summary>
<Collection("db")>
Public Class OCRServiceTests
    ' The service reads its database password and its licence flags through the placeholder key, which decrypts
    ' nothing: the test hands the connection, as the worker thread would open it, and the pass runs behind the trial.
    <Fact>
    Public Sub WithoutALicenceTheQueuedDocumentStaysQueued()
        Dim s As New MelranexOCR()
        s.objDB = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        s.objDB.OpenConnection()
        Dim f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim registered As Boolean = s.IsRegister()
        Assert.False(registered)
        GetType(MelranexOCR).GetField("OCR_Register", f).SetValue(s, registered)
        GetType(MelranexOCR).GetMethod("StartInexing", f).Invoke(s, Nothing)
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT OCR_FLAG FROM CONTAINER WHERE FILEID='FL00000001'")))
        Assert.Equal("%PDF-1.4", Text.Encoding.ASCII.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID='FL00000001'"), Byte())))
    End Sub

    ' Before it writes an OCRed document over the stored one (OCRVerNot not set, import or re-OCR), the pass keeps the
    ' stored content as a version of the document, owned by the service's user.
    <Fact>
    Public Sub TheOCRPassKeepsTheStoredDocumentAsAVersion()
        Dim s As New MelranexOCR()
        s.objDB = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        s.objDB.OpenConnection()
        s.Addversion4("FL00000002")
        Assert.Equal("%PDF-1.4 letter", Text.Encoding.ASCII.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID='FL0000000200001'"), Byte())))
        Assert.Equal("letter.pdf", SqlServerFixture.Scalar("SELECT SAVEASEXTNAME FROM FILEVERSION WHERE FILEID='FL0000000200001'"))
        Assert.Equal("2|UR0000", SqlServerFixture.Scalar("SELECT CONVERT(VARCHAR(5), VERSIONS) + '|' + VERSIONOWNER FROM CONTAINER WHERE FILEID='FL00000002'"))
    End Sub
End Class
