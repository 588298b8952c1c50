' Loading the form reads each stored key from the registry, decrypts it with CpuId, and fills a
' two-column grid with the key in five dash-separated groups and its user count. Any failure is
' logged and, when show_error is set, also shown in a message box.
Imports Microsoft
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports GalbeRio


Public Class FrmKeyDetails
    Private Sub FrmKeyDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim drv As DataRow

        Dim kN As Short
        Dim str As String, ss(4) As String
        Dim grd_usr As Short = 0

        Try
            LoadApplicationIcon(Me)
            dt.Columns.Add("Activation Keys", System.Type.GetType("System.String"))
            dt.Columns.Add("# of Users", System.Type.GetType("System.String"))

            ' Key# is one more than the number of stored keys, named DVSB1 upward, so a value of 1
            ' leaves the grid empty.
            For kN = 1 To CShort(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Key#")) - 1

                strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSB" & kN)
                str = DecryptString(strEncryptedKey, CpuId, False)

                ' Each count digit is shifted down 17 character codes before Val; for example, 'C'
                ' at position 7 and 'B' at position 19 give 2 and 1, so 21 users.
                If Mid(str, 19, 1) > "M" Then
                    grd_usr = grd_usr + Val(Chr(Asc(Mid(str, 7, 1)) - 17))
                Else
                    grd_usr = Val(Chr(Asc(Mid(str, 7, 1)) - 17))
                    grd_usr = grd_usr * 10 + Val(Chr(Asc(Mid(str, 19, 1)) - 17))
                End If

                drv = dt.NewRow
                ' A decrypted key shorter than 25 characters throws here, so the grid is never
                ' bound.
                ss(0) = str.Substring(0, 5)
                ss(1) = str.Substring(5, 5)
                ss(2) = str.Substring(10, 5)
                ss(3) = str.Substring(15, 5)
                ss(4) = str.Substring(20, 5)

                drv.Item("Activation Keys") = String.Join(" - ", ss)
                drv.Item("# of Users") = grd_usr

                dt.Rows.Add(drv)
                grd_usr = 0
            Next

            gdkeys.DataSource = dt
            gvkeys.Columns.Item(0).Width = 300
            gvkeys.Columns.Item(1).Width = 70

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            dt = Nothing
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
