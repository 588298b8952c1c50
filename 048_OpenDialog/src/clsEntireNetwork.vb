' Lists network resources through the Windows networking API in mpr.dll and returns their remote
' names as an ArrayList. EntireNetwork picks the scope, type and usage from the node text it is
' given, seeds a NETRESOURCE and calls EnumerateServers. That method opens an enumeration, reads
' one entry per call into a native buffer, and recurses into every container entry. All calls
' append to the one shared aList, so results come out flattened in depth-first order, and each
' EntireNetwork call clears the list before it starts.
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Collections
Imports Microsoft.VisualBasic

Public Class clsEntireNetwork

    ''' <summary>
    ''' Collects remote names across every recursive EnumerateServers call, so it is cleared at the
    ''' start of each EntireNetwork call to stop earlier results from piling up.
    ''' </summary>
    Private aList As New ArrayList

    ''' <summary>
    ''' Set once by the constructor; when True, the two named cases in EntireNetwork return the
    ''' collected list instead of clearing it.
    ''' </summary>
    Dim blnGrid As Boolean

    ''' <summary>
    ''' The fields must stay in this order and have these types, because sequential layout must
    ''' match the native structure that PtrToStructure copies from and that WNetOpenEnum reads as
    ''' the parent resource.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Class NETRESOURCE
        ''' <summary>
        ''' 0 is none of the named ResourceScope members, which start at 1.
        ''' </summary>
        Public dwScope As ResourceScope = 0
        Public dwType As ResourceType = ResourceType.RESOURCETYPE_ANY
        Public dwDisplayType As ResourceDisplayType = _
                ResourceDisplayType.RESOURCEDISPLAYTYPE_GENERIC
        Public dwUsage As ResourceUsage = ResourceUsage.RESOURCEUSAGE_ALL
        Public lpLocalName As String = Nothing
        Public lpRemoteName As String = Nothing
        Public lpComment As String = Nothing
        Public lpProvider As String = Nothing
    End Class
    'Some enumeration objects to help us call into the API
    Public Enum ResourceScope As Integer
        ''' <summary>
        ''' The later members are numbered implicitly from here (2, then 3); the API receives these
        ''' numbers, so the members must not be reordered.
        ''' </summary>
        RESOURCE_CONNECTED = 1
        RESOURCE_GLOBALNET
        RESOURCE_REMEMBERED
    End Enum
    Public Enum ResourceType As Integer
        ''' <summary>
        ''' Numbered implicitly from 0, so reordering would change the values sent to the API.
        ''' </summary>
        RESOURCETYPE_ANY
        RESOURCETYPE_DISK
        RESOURCETYPE_PRINT
    End Enum
    Public Enum ResourceDisplayType As Integer
        RESOURCEDISPLAYTYPE_GENERIC
        RESOURCEDISPLAYTYPE_DOMAIN
        RESOURCEDISPLAYTYPE_SERVER
        RESOURCEDISPLAYTYPE_SHARE
    End Enum

    Public Enum ResourceUsage As Integer
        ''' <summary>
        ''' Flags that can be combined; EnumerateServers tests the container bit with a bitwise And.
        ''' </summary>
        RESOURCEUSAGE_ALL = 0
        RESOURCEUSAGE_CONNECTABLE = 1
        RESOURCEUSAGE_CONTAINER = 2

    End Enum
    'We use this constant to test the possible returns from the
    'WNetEnumResource method.
    Public Const NO_ERROR As Integer = &H0
    Public Const ERROR_NO_MORE_ITEMS As Integer = &H103


    'Now come our DLL function calls for enumerating the network...
    <DllImport("mpr.dll")> _
    Public Shared Function WNetOpenEnum(ByVal dwScope As ResourceScope, _
            ByVal dwType As ResourceType, ByVal dwUsage As ResourceUsage, _
            ByVal lpNetResource As NETRESOURCE, <Out()> ByRef lphEnum As IntPtr) _
            As Integer
    End Function
    <DllImport("mpr.dll")> _
    Public Shared Function WNetEnumResource(ByVal hEnum As IntPtr, _
            ByRef lpcCount As UInteger, ByVal lpBuffer As IntPtr, _
            ByRef lpBufferSize As UInteger) As Integer
    End Function
    <DllImport("mpr.dll")> _
    Public Shared Function WNetCloseEnum(ByVal hEnum As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The optional flag defaults to False, in which case EntireNetwork clears its results rather
    ''' than returning them.
    ''' </summary>
    Public Sub New(Optional ByVal blnOption As Boolean = False)

        blnGrid = blnOption

    End Sub
    ''' <summary>
    ''' The caller must supply pNR. It serves as the parent resource for WNetOpenEnum and is also
    ''' overwritten in place with each entry that is read, so the caller's object holds the last
    ''' entry afterwards.
    ''' </summary>
    Public Sub EnumerateServers(ByVal rScope As ResourceScope, _
        ByVal rType As ResourceType, _
        ByVal rDisplayType As ResourceDisplayType, _
        ByVal rUsage As ResourceUsage, _
        ByVal pNR As NETRESOURCE)

        Dim hEnum As IntPtr = IntPtr.Zero 'Our enumeration handle
        Dim iRet As Integer 'The result returned from each method call

        Dim iBufferSize As UInt32 = Convert.ToUInt32(&H4000) 'Default our buffer size to 16k
        Dim pBuff As IntPtr = Marshal.AllocHGlobal(Convert.ToInt32(iBufferSize))
        ' Asks for one entry per WNetEnumResource call; the count and buffer size are passed
        ' ByRef, so the API can change both.
        Dim iEntries As UInt32 = Convert.ToUInt32(1)

        'Try to enumerate the resource
        iRet = WNetOpenEnum(rScope, rType, rUsage, pNR, hEnum)

        'If we succeeded, lets loop through the resources and collect them
        If iRet = NO_ERROR Then
            ' The loop only ends through the Exit Do below, since any call that succeeds leaves
            ' iRet at NO_ERROR, which never equals ERROR_NO_MORE_ITEMS.
            Do
                iRet = WNetEnumResource(hEnum, iEntries, pBuff, iBufferSize)

                ' This also catches ERROR_NO_MORE_ITEMS, the normal end of the enumeration, and
                ' any other failure code.
                If iRet <> NO_ERROR Then Exit Do

                ' NETRESOURCE is a class, so the entry in the buffer is copied into the existing
                ' pNR object rather than into a new one.
                Marshal.PtrToStructure(pBuff, pNR)

                aList.Add(pNR.lpRemoteName)

                ' Tests the container bit. For example, usage 3 (connectable and container) gives
                ' 3 And 2 = 2, so it recurses; usage 1 gives 0, so it does not.
                If ResourceUsage.RESOURCEUSAGE_CONTAINER = _
                        (pNR.dwUsage And ResourceUsage.RESOURCEUSAGE_CONTAINER) Then
                    ' Passes the entry just read as the parent, so the nested call lists the
                    ' resources beneath it and appends them to the same aList.
                    EnumerateServers(rScope, rType, rDisplayType, rUsage, pNR)
                End If

            Loop While iRet <> ERROR_NO_MORE_ITEMS

            'Clean up our open handle when done...
            WNetCloseEnum(hEnum)

        End If
        'Free the memory we allocated
        Marshal.FreeHGlobal(pBuff)
    End Sub

    ''' <summary>
    ''' Only the two named cases return the list, and only in grid mode; every other path, and any
    ''' exception the empty Catch swallows, ends with the function's default value, Nothing.
    ''' </summary>
    Public Function EntireNetwork(ByVal STRnodes As String) As ArrayList

        Dim pNR As New NETRESOURCE
        Dim colLetters As Collection

        aList.Clear()

        Try

            Select Case STRnodes


                ' Starts at the top of the global network with a blank NETRESOURCE and walks every
                ' container beneath it.
                Case "Entire Network"

                    EnumerateServers(ResourceScope.RESOURCE_GLOBALNET, _
                        ResourceType.RESOURCETYPE_ANY, _
                        ResourceDisplayType.RESOURCEDISPLAYTYPE_SHARE, _
                        ResourceUsage.RESOURCEUSAGE_CONNECTABLE, pNR)
                    ' below (1) is used if the datagrid to be shown (blgrid=true)
                    If blnGrid Then
                        Return aList
                    End If

                    'below (2) is used if the network nodes are only shown
                    '(blngrid = false)

                    For Each itm As String In aList
                        If itm = "Microsoft Windows Network" Then

                        End If
                    Next

                    aList.Clear()

                Case "Microsoft Windows Network"
                    ' Setting the provider on the parent resource limits the enumeration to that
                    ' provider's resources.
                    pNR.lpProvider = STRnodes
                    EnumerateServers(ResourceScope.RESOURCE_GLOBALNET, _
                        ResourceType.RESOURCETYPE_DISK, _
                        ResourceDisplayType.RESOURCEDISPLAYTYPE_GENERIC, _
                        ResourceUsage.RESOURCEUSAGE_CONTAINER, pNR)
                    colLetters = New Microsoft.VisualBasic.Collection

                    'below (1) is used if the datagrid to be shown (blgrid=true)
                    If blnGrid Then
                        Return aList
                    End If

                    'below (2) is used if the network nodes are only shown
                    '(blngrid = false)

                    aList.Clear()
                Case Else
                    ' InStr returns the match position, and any nonzero position counts as True,
                    ' so text such as "\\SERVER" (position 1) takes this branch.
                    If InStr(STRnodes, "\\", CompareMethod.Text) Then
                        ' Uses the given UNC name as the parent, so only the disk resources under
                        ' that server are listed.
                        pNR.lpRemoteName = STRnodes
                        EnumerateServers(ResourceScope.RESOURCE_GLOBALNET, _
                                ResourceType.RESOURCETYPE_DISK, _
                                ResourceDisplayType.RESOURCEDISPLAYTYPE_SERVER, _
                                ResourceUsage.RESOURCEUSAGE_ALL, pNR)
                        For Each itmnew In aList
                            Dim a As String
                            a = itmnew
                        Next
                    Else
                        Dim itm As String
                        Dim arrNodes() As String
                        For Each itm In arrNodes
                            itm.Substring(itm.LastIndexOf("\") + 1)
                        Next
                    End If

            End Select

        Catch ex As Exception
        End Try

    End Function

End Class
