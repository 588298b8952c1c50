' Checks whether a given key matches a key stored under the server's local-machine registry key,
' decrypting each stored value with CpuId before comparing.
Partial Public Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm
    Public Function ConcKeyExist(ByVal key As String) As Boolean
        Try
            Dim regKey As String = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY")
            ' A missing value also compares equal to an empty string in Visual Basic, so the
            ' method then returns False without checking the numbered values.
            If regKey = "" Then
                Return False
            End If
            If GalbeRio.ModMain.DecryptString(regKey, CpuId, False) = key Then
                Return True
            Else
                ' Numbered values run from 1 to one less than CKEY#, so a CKEY# of 3 checks
                ' CONCKEY1 and CONCKEY2.
                For i As Integer = 1 To CInt(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CKEY#")) - 1
                    ' Missing numbered values are skipped.
                    If Not Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY" & i) Is Nothing Then
                        If GalbeRio.ModMain.DecryptString(CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY" & i)), CpuId, False) = key Then
                            Return True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception, such as a missing registry key, is logged and ends in False.
            GalbeRio.ModMain.WriteLogServer(ex.ToString())
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
        Return False
    End Function

End Class
