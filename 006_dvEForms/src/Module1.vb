' Shared helpers for the forms: a global icon applied to forms, a request that Windows trim the
' process working set, and a case-insensitive duplicate check on a DataTable's NAME column.
' LoadApplicationIcon calls OptimizeMemory after assigning the icon, so each form that loads its
' icon also trims memory. OptimizeMemory and fieldNameExists log errors and optionally show them
' instead of rethrowing.
Imports System.Drawing
Imports System.Windows.Forms
Imports GalbeRio.ModMain

Module Module1
    Public newImage As Icon
    Public objDB As DBOperation.clsSQLDBOperation
    ''' <summary>
    ''' Defaults to Client; every error handler in frmVersion reads it to choose the log location.
    ''' </summary>
    Public controlUseAt As UseAt = UseAt.Client
    Public checked_scanning As Boolean

    ''' <summary>frmVersion's mode for a new version number (0).</summary>
    Public Enum inputAccess
        newVersion = 0
    End Enum

    Public Enum UseAt
        Client = 0
        Server = 1
    End Enum
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        ' Any exception here, including one from OptimizeMemory, is silently discarded.
        Try

            frm.Icon = newImage
            OptimizeMemory()
        Catch ex As Exception
        End Try
    End Sub
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    Public Sub OptimizeMemory()
        Try
            ' Passing -1 for both minimum and maximum asks Windows to remove as many pages as
            ' possible from the working set.
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Public Function fieldNameExists(ByVal dt As DataTable, ByVal orgFieldName As String, ByVal mode As Integer, Optional ByVal oldValue As String = "") As Boolean
        Try
            ' AcceptChanges drops rows marked Deleted, whose items would otherwise throw when read
            ' in the loops below.
            dt.AcceptChanges()
            If mode = 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    If Not dt.Rows(i).Item("NAME").ToString.ToUpper(Cl_En) = "" Then
                        If dt.Rows(i).Item("NAME").ToString.ToUpper(Cl_En) = orgFieldName.ToString.ToUpper(Cl_En) Then
                            Return True
                        End If
                    End If

                Next
            Else
                ' Same comparison as mode 0, except a match equal to oldValue is ignored, so
                ' renaming a field to its own name passes; with NAME rows "age" and "city",
                ' orgFieldName "CITY" and oldValue "city" returns False, while oldValue "age"
                ' returns True.
                For i As Integer = 0 To dt.Rows.Count - 1
                    If Not dt.Rows(i).Item("NAME").ToString.ToUpper(Cl_En) = "" AndAlso dt.Rows(i).Item("NAME").ToString.ToUpper(Cl_En) = orgFieldName.ToString.ToUpper(Cl_En) And orgFieldName.ToString.ToUpper(Cl_En) <> oldValue.ToString.ToUpper(Cl_En) Then
                        Return True
                    End If
                Next

            End If
            ' On an exception the Catch block falls through and the function returns its default,
            ' False.
            Return False
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try

    End Function
End Module
