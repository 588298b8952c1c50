''' <summary>
''' Holds one report category, an ID and a name, and reads and writes it in the REPORT_CATEGORY data
''' through objDB. Reads and the name check use inline SQL; adds, edits and deletes go through
''' stored procedures, with parameter names and values passed as two lists matched by index. The
''' write methods do not check for duplicate names, so that check is left to CheckIfCatExist. Each
''' public function catches any exception, logs it with GalbeRio.WriteLogError and returns False, so
''' a caller sees a failure only as that Boolean.
''' </summary>
Public Class Report_Category
    Implements IReport_Category, IDisposable

#Region "Public Properties"
    Public Property Category_ID As String Implements IReport_Category.Category_ID
    Public Property Category_Name As String Implements IReport_Category.Category_Name
#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean
    ''' <summary>
    ''' Clears both properties only on the first call with disposing True; the flag is set even when
    ''' disposing is False, and after that a call with True clears nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.Category_ID = Nothing
                Me.Category_Name = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Public Function"

    ''' <summary>
    ''' Gets the category name
    ''' </summary>
    Public Function GetCategory_details(ByVal ID As String) As Boolean
        Try
            Dim rs As DataTable
            ' Single quotes in ID are doubled, so an ID of A'1 becomes the literal 'A''1' and
            ' cannot close the string early.
            rs = objDB.cmdDataTable("SELECT CATEGORYNAME FROM REPORT_CATEGORY WHERE CATEGORYID='" & Replace(ID, "'", "''") & "'")
            If rs.Rows.Count > 0 Then
                ' Only the first matching row is read, and Category_ID is not set here; when no
                ' row matches, Category_Name keeps whatever value it had before.
                Category_Name = rs.Rows(0).Item("CATEGORYNAME")
                Return True
            End If
            Return False
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Set the category
    ''' </summary>
    Public Function SetCategory_Details(ByVal ID As String, ByVal strcatnm As String) As Boolean
        Try
            ' The lists are matched by index, so CATEGORYID pairs with ID and CATEGORYNAME with
            ' strcatnm.
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("CATEGORYID")
            arrParam.Add("CATEGORYNAME")
            arrValue.Add(ID)
            arrValue.Add(strcatnm)
            objDB.storeProcedureNonQuery("ADDEDITCATEGORY", arrParam, arrValue)
            Return True
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds the category and stores in the database
    ''' </summary>
    Public Function AddCategory(name As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("CATEGORYID")
            arrParam.Add("CATEGORYNAME")
            ' A fixed ID string is sent instead of an ID from the caller; apart from that, the
            ' call matches SetCategory_Details.
            arrValue.Add("0000000000")
            arrValue.Add(name)
            objDB.storeProcedureNonQuery("ADDEDITCATEGORY", arrParam, arrValue)
            Return True
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Delete the category and stores in the database
    ''' </summary>
    Public Function DeleteCategory(catid As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            ' This procedure takes the ID under the parameter name CATID, not CATEGORYID.
            arrParam.Add("CATID")
            arrValue.Add(catid)
            objDB.storeProcedureNonQuery("DELETECATEGORY", arrParam, arrValue)
            Return True
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Is checking the category name is exist or not
    ''' </summary>
    Public Function CheckIfCatExist(mode As String, nm As String, Optional ID As String = "") As Boolean
        Try
            Dim rcount As String
            ' Mode NEW counts every row with the name. Any other mode leaves out the row with the
            ' given ID, so saving category 5 under a name only row 5 holds gives a count of 0.
            If mode = "NEW" Then
                rcount = objDB.cmdExecuteScalar("SELECT COUNT(CATEGORYNAME) FROM REPORT_CATEGORY WHERE CATEGORYNAME=N'" & Replace(nm, "'", "''") & "' ", False)
            Else
                rcount = objDB.cmdExecuteScalar("SELECT COUNT(CATEGORYNAME) FROM REPORT_CATEGORY WHERE CATEGORYNAME=N'" & Replace(nm, "'", "''") & "' AND CATEGORYID !='" & Replace(ID, "'", "''") & "'", False)
            End If
            ' The result is inverted, so True means the name is free. An exception also returns
            ' False, which looks the same as a name clash.
            If rcount > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try

    End Function
#End Region

End Class
