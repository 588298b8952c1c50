Imports System.Reflection
Imports System.Resources
Imports System.Text.RegularExpressions

' Every key that a built part hands to a Message lookup as a literal (ldstr, then the call), and every typed property of
' a part's My.Resources.messages that the code reads, has its text in the resource that lookup reads: the messages of
' the lookup's own part ("<root namespace>.messages"), or those of the part whose Message it hands the key on to (013's
' lookup hands it to 009's).
Public Class MessageKeysTests
    Private Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.DeclaredOnly

    <Fact>
    Public Sub EveryMessageKeyOfThePartsHasItsText()
        Dim root As String = AppContext.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "Suite.sln")) : root = Path.GetDirectoryName(root) : Loop
        Dim cfg As New DirectoryInfo(AppContext.BaseDirectory)
        Dim missing As New List(Of String)
        Dim scanned As Integer = 0
        For Each proj As String In Directory.GetDirectories(root, "0*").SelectMany(Function(d) Directory.GetFiles(Path.Combine(d, "src"), "*.*proj"))
            Dim name As String = Regex.Match(File.ReadAllText(proj), "<AssemblyName>(.*?)</AssemblyName>").Groups(1).Value
            If name = "" Then name = Path.GetFileNameWithoutExtension(proj)
            Dim built As String = {".dll", ".exe"}.Select(Function(x) Path.Combine(Path.GetDirectoryName(proj), "bin", cfg.Parent.Name, cfg.Name, name & x)).FirstOrDefault(AddressOf File.Exists)
            If built Is Nothing Then Continue For
            Dim md As [Module] = Assembly.LoadFrom(built).ManifestModule
            For Each m As MethodBase In Types(md.Assembly).SelectMany(Function(t) t.GetMethods(All).Cast(Of MethodBase).Concat(t.GetConstructors(All)))
                Dim il As Byte() = Body(m)
                For i As Integer = 0 To il.Length - 5
                    Dim c As MethodBase = Callee(md, il, i)
                    If c Is Nothing OrElse c.DeclaringType Is Nothing Then Continue For
                    If c.Name = "Message" AndAlso i >= 5 AndAlso il(i - 5) = &H72 AndAlso il(i - 1) = &H70 Then
                        Dim key As String = md.ResolveString(BitConverter.ToInt32(il, i - 4))
                        scanned += 1
                        If Reader(c).GetString(key) Is Nothing Then missing.Add(name & ": " & key)
                    ElseIf c.DeclaringType.Name = "messages" AndAlso If(c.DeclaringType.Namespace, "").EndsWith("My.Resources") AndAlso c.Name.StartsWith("get_") AndAlso
                           CType(c, MethodInfo).ReturnType Is GetType(String) AndAlso c.Invoke(Nothing, Nothing) Is Nothing Then
                        missing.Add(name & ": " & c.Name.Substring(4))
                    End If
                Next
            Next
        Next
        Assert.True(scanned > 300, "only " & scanned & " message keys found in the built parts")
        Assert.Empty(missing.Distinct())
    End Sub

    ' The method a call instruction at i names (a method of this module or of another), or Nothing.
    Private Shared Function Callee(ByVal md As [Module], ByVal il As Byte(), ByVal i As Integer) As MethodBase
        If il(i) <> &H28 OrElse (il(i + 4) <> &H6 AndAlso il(i + 4) <> &HA) Then Return Nothing
        Try
            Return md.ResolveMethod(BitConverter.ToInt32(il, i + 1))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' The messages a Message lookup reads: those of its own part, else those of the Message it calls.
    Private Shared Function Reader(ByVal lookup As MethodBase) As ResourceManager
        Dim asm As Assembly = lookup.DeclaringType.Assembly
        Dim ns As String = lookup.DeclaringType.Namespace.Split("."c)(0) & ".messages"
        If asm.GetManifestResourceInfo(ns & ".resources") IsNot Nothing Then Return New ResourceManager(ns, asm)
        Dim il As Byte() = lookup.GetMethodBody().GetILAsByteArray()
        Return Enumerable.Range(0, il.Length - 4).Select(Function(i) Callee(lookup.Module, il, i)).Where(Function(c) c IsNot Nothing AndAlso c.Name = "Message").Select(AddressOf Reader).First()
    End Function

    ' A method's IL; none where Mono lacks a framework assembly its locals name (the directory listings of
    ' System.DirectoryServices.AccountManagement, which show no message).
    Private Shared Function Body(ByVal m As MethodBase) As Byte()
        Try
            Return m.GetMethodBody().GetILAsByteArray()
        Catch ex As Exception
            Return New Byte() {}
        End Try
    End Function

    Private Shared Function Types(ByVal asm As Assembly) As IEnumerable(Of Type)
        Try
            Return asm.GetTypes()
        Catch ex As ReflectionTypeLoadException
            Return ex.Types.Where(Function(t) t IsNot Nothing)
        End Try
    End Function
End Class
