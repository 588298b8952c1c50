Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Runtime.Serialization


''' <summary>
''' BinaryFormatter needs Serializable, and field names are part of the stored bytes, so renaming
''' dsnname breaks reading a record written by the other process.
''' </summary>
<Serializable()> Public Structure MMFVariablesServer
    Public dsnname As String
End Structure

Public Class SharedMMF
    Private Shared mmf As MemoryMappedFile

    'PENTING: untuk setiap perubahan enumerator, perubahan juga harus disesuaikan pada class DataCollector
    Enum constMMFServer
        dsnname = 1
    End Enum
    Public Shared Sub WriteTagToMMFServer(ByVal arrayTag As ArrayList, ByVal arrayTagVal As ArrayList)
        Try
            ' Read first and write back the whole record, so values not named in arrayTag keep
            ' what is already stored; with no existing map the record starts empty.
            Dim objResult As Object = ReadObjectFromMMF(MapMode.Server)
            Dim oMMFS As MMFVariablesServer = If(objResult Is Nothing, New MMFVariablesServer, CType(objResult, MMFVariablesServer))
            ' Tags and values are paired by index; a shorter arrayTagVal throws before anything is
            ' written, and tags with no matching Case are skipped.
            For i As Integer = 0 To arrayTag.Count - 1
                Dim tagMMF As constMMFServer = CType(arrayTag.Item(i), constMMFServer)
                Select Case tagMMF
                    Case constMMFServer.dsnname
                        oMMFS.dsnname = arrayTagVal(i)
                End Select
            Next
            WriteObjectToMMF(oMMFS, MapMode.Server)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    Public Shared Sub WriteTagToMMFServer(ByVal mmfTag As constMMFServer, ByVal value As Object)
        Try
            Dim objResult As Object = ReadObjectFromMMF(MapMode.Server)
            Dim oMMFS As MMFVariablesServer = If(objResult Is Nothing, New MMFVariablesServer, CType(objResult, MMFVariablesServer))
            Select Case mmfTag
                Case constMMFServer.dsnname
                    oMMFS.dsnname = value
            End Select
            WriteObjectToMMF(oMMFS, MapMode.Server)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    'CAUTION: value on the enumeration below is used for top 1st level folder in Shared Memory
    'change those directly will impact reading data
    Enum MapMode
        Client = 0
        Server = 1
    End Enum
    Private Shared Function GetMapName(ByVal mapmode As MapMode)
        Try
            ' Any mode other than Client gets the server name; both processes must use the same
            ' strings to reach the same memory.
            Return If(mapmode = MapMode.Client, "MPDVCLIENT", "MPDVSERVER")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return "ERROR"
        End Try
    End Function

    Public Shared Sub WriteObjectToMMF(ByVal objectData As Object, ByVal mapname As MapMode)
        Try
            'Convert object to Byte Array to ease write in MMF
            Dim buffer As Byte() = ObjectToByteArray(objectData)

            'The map this process holds is let go first: an open map keeps the size it was made with, so a longer
            'record would not fit. If the map still exists, it will be opened, otherwise it will be created
            If mmf IsNot Nothing Then mmf.Dispose()
            mmf = MemoryMappedFile.CreateOrOpen(GetMapName(mapname), buffer.Length)

            Using mma As MemoryMappedViewAccessor = mmf.CreateViewAccessor(0, buffer.Length)
                'Write byte array to MMF
                mma.WriteArray(0, buffer, 0, buffer.Length)
            End Using
            ''Don't dispose MMF on this time, Dispose on Application Destructor
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Public Shared Function ReadObjectFromMMF(ByVal mapmode As MapMode)
        Try
            Dim opened As MemoryMappedFile = MemoryMappedFile.OpenExisting(GetMapName(mapmode))
            If mmf IsNot Nothing Then mmf.Dispose()
            mmf = opened
            'Create accessor to MMF file
            Using mma As MemoryMappedViewAccessor = mmf.CreateViewAccessor()
                'Create Byte Array with Size from Capacity of Accessor
                Dim buffer As Byte() = New Byte(mma.Capacity - 1) {}
                'Read content of MMF to Byte Array
                mma.ReadArray(0, buffer, 0, buffer.Length)
                'Convert Byte Array to Object
                Return ByteArrayToObject(buffer, mapmode)
            End Using
        Catch fe As FileNotFoundException
            WriteLog(fe.ToString)
            ' A missing map just means nothing has been written yet, so it is logged but not
            ' shown.
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try

    End Function

    Private Shared Function ObjectToByteArray(ByVal inputObject As Object) As Byte()
        Try
            'Define BinaryFormatter and Buestream
            Dim bf As New BinaryFormatter
            Dim ms As New MemoryStream
            bf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            'Instruct BinaryFormatter to serialize objectData to Stream
            bf.Serialize(ms, inputObject)
            'Convert Stream to Array and return
            Return ms.ToArray
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    Private Shared Function ByteArrayToObject(ByVal buffer() As Byte, ByVal mapmode As MapMode)
        Try
            'Define BinaryFormatter and Buestream
            Dim bf As New BinaryFormatter
            Dim ms As New MemoryStream(buffer)
            bf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            ' The server map must hold MMFVariablesServer and the client map MMFVariables; other
            ' types are rejected by the binder.
            bf.Binder = New MyBinder(IIf(mapmode = MapMode.Server, True, False))
            'Instruct BinaryFormatter to deserialize from Stream
            Return bf.Deserialize(ms)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function
    Public Shared Sub CloseMMF()
        Try
            ' If no map was ever created or opened, mmf is Nothing and the error is only logged.
            mmf.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    'Each field of MMFVariables and DVVariables stands for the user-settings tag of the same name (lowered).
    'MMFVariables go to the client map, shared with the other client processes; DVVariables stay in this one.
    Public Shared oDVVariables As DVVariables
    Public Shared Sub LoadXMLToMMFVariables()
        WriteObjectToMMF(LoadXMLToFields(New MMFVariables), MapMode.Client)
    End Sub
    Public Shared Sub LoadXMLToDVVariables()
        oDVVariables = LoadXMLToFields(New DVVariables)
    End Sub
    Public Shared Sub LoadMMFVariablesToXML()
        Dim objResult As Object = ReadObjectFromMMF(MapMode.Client)
        If objResult IsNot Nothing Then LoadFieldsToXML(objResult)
    End Sub
    Public Shared Sub LoadDVVariablesToXML()
        LoadFieldsToXML(oDVVariables)
    End Sub
    'ValueType, not Object: VB hands a boxed structure on As Object as a copy, and SetValue would fill the copy.
    Private Shared Function LoadXMLToFields(ByVal objVar As ValueType) As ValueType
        Try
            For Each fi As Reflection.FieldInfo In objVar.GetType.GetFields
                'Only tags the document holds are read; the others keep their empty value.
                If XMLFlags.xmlUserSetting.GetElementsByTagName(fi.Name.ToLower(Cl)).Count > 0 Then
                    Dim strValue As String = XMLFlags.getXml(fi.Name)
                    If fi.FieldType Is GetType(Boolean) Then
                        fi.SetValue(objVar, strValue.Equals("True", StringComparison.OrdinalIgnoreCase))
                    Else
                        fi.SetValue(objVar, strValue)
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
        Return objVar
    End Function
    Private Shared Sub LoadFieldsToXML(ByVal objVar As Object)
        Try
            For Each fi As Reflection.FieldInfo In objVar.GetType.GetFields
                'Only existing tags are written; an empty value leaves the tag empty for its default.
                Dim xlist As Xml.XmlNodeList = XMLFlags.xmlUserSetting.GetElementsByTagName(fi.Name.ToLower(Cl))
                If xlist.Count > 0 Then xlist.Item(0).InnerText = Convert.ToString(fi.GetValue(objVar))
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
End Class

Friend NotInheritable Class MyBinder
    Inherits SerializationBinder
    Private _IsServer As Boolean
    Public Sub New(ByVal _IsServer As Boolean)
        IsServer = _IsServer
    End Sub
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim typeToDeserialize As Type = Nothing
        Try
            Dim assemblyExeName As String = assemblyName.Split(","c)(0)
            Dim assembly() As System.Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies
            For Each domainAssembly As System.Reflection.Assembly In assembly
                ' Match the loaded assembly by simple name only, ignoring version and key.
                If domainAssembly.FullName.Split(","c)(0) = System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) Then
                    If IsServer = True Then
                        ' The incoming typeName is ignored here; this lookup only works while the
                        ' root namespace equals the assembly name.
                        typeToDeserialize = domainAssembly.GetType(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) + ".MMFVariablesServer")
                    Else
                        typeToDeserialize = domainAssembly.GetType(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) + ".MMFVariables")
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        If typeToDeserialize Is Nothing Then
            Dim expectedName As String = If(IsServer, "MMFVariablesServer", "MMFVariables")
            Dim requestedType As Type = System.Reflection.Assembly.GetExecutingAssembly.GetType(typeName)
            ' Fallback accepts the requested type only when its short name is the expected one.
            If requestedType IsNot Nothing AndAlso requestedType.Name = expectedName Then
                typeToDeserialize = requestedType
            End If
        End If
        If typeToDeserialize Is Nothing Then
            ' ByteArrayToObject catches this, so readers get Nothing.
            Throw New SerializationException("Unexpected type in shared memory: " & typeName)
        End If
        Return typeToDeserialize
    End Function

    Public Property IsServer() As Boolean
        Get
            Return _IsServer
        End Get
        Set(ByVal value As Boolean)
            _IsServer = value
        End Set
    End Property
End Class
