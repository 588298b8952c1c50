' Checks activation input: validKey tests the shape of strInputKey and ValidateField requires the
' licence-to text, with both returning False on failure. An exception is logged and shown only
' when show_error is set.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Management
Imports DevExpress.Utils
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Math
Imports System.DirectoryServices.AccountManagement
Imports System.DirectoryServices
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Partial Public Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm

    Public Function validKey() As Boolean
        Try
            If strInputKey Is Nothing Or strInputKey = "" Then
                txtkey.Focus()
                Return False
            End If
            ' A dash takes priority, so a key containing both separators is split on "-" only;
            ' exactly four separators (five parts) pass, e.g. "AB-CD-EF-GH-IJ", and part lengths
            ' are never checked.
            If InStr(strInputKey.Trim.ToString, "-", CompareMethod.Text) > 0 Then

                If strInputKey.Trim.Split("-").Length > 5 Or strInputKey.Trim.Split("-").Length < 5 Then
                    Return False
                Else
                    Return True
                End If
            ElseIf InStr(strInputKey.Trim.ToString, "~", CompareMethod.Text) > 0 Then
                If strInputKey.Trim.Split("~").Length > 5 Or strInputKey.Trim.Split("~").Length < 5 Then
                    Return False
                Else
                    Return True
                End If

            Else
                ' With no separator, only a trimmed length of exactly 25 passes.
                If strInputKey.Trim.Length < 25 Or strInputKey.Trim.Length > 25 Then
                    txtkey.Focus()
                    Return False
                Else
                    Return True
                End If

            End If

        Catch ex As Exception
            ' No Return runs after a caught exception, so the Boolean default False is returned.
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    Public Function ValidateField() As Boolean
        Try
            ' Whitespace-only input counts as empty because of Trim.
            If txtLicenceto.Text.Trim = "" Then
                txtLicenceto.Focus()
                Return False

            Else
                Return True

            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

End Class
