' Reads profiles, index properties and static index values as DataTables through the shared objDB
' connection. Queries that take profile IDs build their IN list with QuoteIdList, while the
' single-ID query on date indexes doubles single quotes directly. Each query logs any error and
' returns Nothing.
Imports System.Collections.Generic
Imports GalbeRio

Namespace ProfileIndex
Public Class Profile
    Implements IDisposable

#Region "Destructor"
    Private disposedValue As Boolean '// To detect redundant calls
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                '// dispose other managed resources here
            End If
            '// dispose of unmanaged resources here
        End If
        Me.disposedValue = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Function GetAllProfiles() As DataTable
        Try
            Return objDB.cmdDataTable("SELECT PROFILEID,PROFILENAME FROM PROFILE ORDER BY PROFILENAME ASC")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function
    Public Function GetAllIndexes() As DataTable
        Try
            Return objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME,DATATYPE FROM PROPERTIES ORDER BY PROPERTYNAME ASC")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The single ID is wrapped in quotes before QuoteIdList, which unwraps that pair and
    ''' re-escapes the ID, so P1 becomes 'P1' and O'B becomes 'O''B'.
    ''' </summary>
    Public Function GetAllIndexesByProfileID(ByVal strProfileId As String) As DataTable
        Try
            Return objDB.cmdDataTable("SELECT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROFILEID IN (" & QuoteIdList("'" & strProfileId & "'") & ") AND PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function
    Public Function GetAllDateIndexesByProfileID(ByVal strProfileId As String) As DataTable
        Try
            Return objDB.cmdDataTable("SELECT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR INNER JOIN PROFILEPROPERTIES PP  ON PP.PROPERTYID = PR.PROPERTYID WHERE PP.PROFILEID='" & Replace(strProfileId, "'", "''") & "' AND DATATYPE='Date' ORDER BY PROPERTYNAME ASC")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Keeps a Static property only if it is linked to exactly ProfileCount distinct profiles among
    ''' those listed. With ids "P1,P2" and a count of 2, only properties shared by both profiles
    ''' come back. A count other than the number of distinct IDs changes that meaning.
    ''' </summary>
    Public Function GetCommonStaticIndexesByProfiles(ByVal strProfileIds As String, ByVal ProfileCount As Short) As DataTable
        Try
            Return objDB.cmdDataTable("SELECT PR.PROPERTYNAME,PR.PROPERTYID FROM PROFILEPROPERTIES PP INNER JOIN PROPERTIES PR  ON PP.PROPERTYID = PR.PROPERTYID WHERE PP.PROFILEID IN (" & QuoteIdList(strProfileIds) & ") AND DATATYPE='Static' GROUP BY PR.PROPERTYID, PR.PROPERTYNAME HAVING COUNT(DISTINCT PP.PROFILEID) =" & ProfileCount & " ORDER BY PR.PROPERTYNAME ASC")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function

    Public Function GetStaticIndexValueByID(ByVal IndexID) As DataTable
        Try
            ' The value column is returned twice, under the names P2 and P1. IndexID & "" turns
            ' Nothing into an empty string before the quotes are doubled.
            Return objDB.cmdDataTable("SELECT PROPERTYVALUE P2,PROPERTYVALUE P1  FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(CStr(IndexID & ""), "'", "''") & "' ORDER BY PROPERTYVALUE")
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Turns a comma-separated ID list into SQL literals. Each part is trimmed, one surrounding
    ''' pair of quotes is removed with doubled quotes undone, and the ID is quoted again with its
    ''' quotes doubled. "P1, 'P2'" gives 'P1','P2', and Nothing or "" gives a single ''.
    ''' </summary>
    Private Function QuoteIdList(ByVal ids As String) As String
        Dim parts As New List(Of String)
        For Each part As String In (ids & "").Split(","c)
            Dim id As String = part.Trim()
            If id.Length >= 2 AndAlso id.StartsWith("'") AndAlso id.EndsWith("'") Then
                id = id.Substring(1, id.Length - 2).Replace("''", "'")
            End If
            parts.Add("'" & id.Replace("'", "''") & "'")
        Next
        Return String.Join(",", parts)
    End Function

End Class
End Namespace
