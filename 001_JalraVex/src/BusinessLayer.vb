' Email templates and their categories are moved between object properties and database rows,
' using stored procedures and SQL text sent through objDB. EMAILTEMPLATES copies one template row
' into its properties. Its save, add and log methods send those same properties back as paired
' name/value lists, so the properties must be loaded or set before any of those calls.
' EMAILTEMP_CATEGORY works the same way for categories, and user holds one id/name pair of a
' template's visibility list. Every database method catches its own exceptions, logs them with
' WriteLogError and returns False instead of throwing.
Imports GalbeRio

Public Class EMAILTEMPLATES
    Implements IDisposable, IEMAILTEMPLATES


#Region "Implementing IDisposable"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Clears every property so the released template holds no data. disposedValue is set outside
    ''' the If, so a second call does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean) ' Overridable to be more useful
        If Not Me.disposedValue Then
            If disposing Then
                Me.BCC = Nothing
                Me.EMAIL = Nothing
                Me.EMAILTEMP_CATID = Nothing
                Me.EMAILTEMP_NAME = Nothing
                Me.EMAILTEMPLATEID = Nothing
                Me.FROMEMAIL = Nothing
                Me.FULLNAME = Nothing
                Me.MESSAGE = Nothing
                Me.SUBJECT = Nothing
                Me.TOEMAIL = Nothing
                Me.VISIBILITY = Nothing

            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put clean-up code in Dispose(disposing As Boolean) above.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Property BCC As String Implements IEMAILTEMPLATES.BCC
    Public Property EMAIL As String Implements IEMAILTEMPLATES.EMAIL
    Public Property EMAILTEMP_CATID As EMAILTEMP_CATEGORY Implements IEMAILTEMPLATES.EMAILTEMP_CATID
    Public Property EMAILTEMP_NAME As String Implements IEMAILTEMPLATES.EMAILTEMP_NAME
    Public Property EMAILTEMPLATEID As String Implements IEMAILTEMPLATES.EMAILTEMPLATEID
    Public Property FROMEMAIL As String Implements IEMAILTEMPLATES.FROMEMAIL
    Public Property FULLNAME As String Implements IEMAILTEMPLATES.FULLNAME
    Public Property MESSAGE As String Implements IEMAILTEMPLATES.MESSAGE
    Public Property SUBJECT As String Implements IEMAILTEMPLATES.SUBJECT
    Public Property TOEMAIL As String Implements IEMAILTEMPLATES.TOEMAIL
    ''' <summary>
    ''' Filled by GetEmailTemplateDetails from two parallel comma lists. The array may contain
    ''' Nothing entries, and the save methods skip those entries.
    ''' </summary>
    Public Property VISIBILITY As user() Implements IEMAILTEMPLATES.VISIBILITY
    ''' <summary>
    ''' Loads the first row returned by ET_EMAILTEMPLATEMASTER_GETALL for id into the properties. It
    ''' returns True even when no row comes back, and in that case every property keeps its earlier
    ''' value.
    ''' </summary>
    Public Function GetEmailTemplateDetails(id As String) As Boolean
        Try
            ' arrParam and arrValue are not local to this method. Every method rebuilds them, and
            ' index i of one list pairs with index i of the other.
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("ID")
            arrValue.Add(id)

            Dim ds As DataSet = objDB.storeProcedureDataset("ET_EMAILTEMPLATEMASTER_GETALL", arrParam, arrValue)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    FROMEMAIL = ds.Tables(0).Rows(0).Item("FROMEMAIL")
                    TOEMAIL = ds.Tables(0).Rows(0).Item("TO")
                    BCC = ds.Tables(0).Rows(0).Item("BCC")
                    SUBJECT = ds.Tables(0).Rows(0).Item("SUBJECT")
                    FULLNAME = ds.Tables(0).Rows(0).Item("FULLNAME")
                    EMAIL = ds.Tables(0).Rows(0).Item("EMAIL")
                    MESSAGE = ds.Tables(0).Rows(0).Item("MESSAGE")
                    EMAILTEMPLATEID = ds.Tables(0).Rows(0).Item("ID")
                    ' Only the category id is filled here. EMAILTEMP_CATEGORYNAME stays empty
                    ' unless GetCategory_details is called on this object.
                    Dim cat As New EMAILTEMP_CATEGORY
                    cat.EMAILTEMP_CATEGORYID = CInt(ds.Tables(0).Rows(0).Item("CATEGORYID"))
                    EMAILTEMP_CATID = cat
                    EMAILTEMP_NAME = ds.Tables(0).Rows(0).Item("NAME")
                    ' When the VISIBILITY column is an empty string, VISIBILITY is not reassigned
                    ' and keeps whatever array it held before.
                    If ds.Tables(0).Rows(0).Item("VISIBILITY") <> "" Then
                        Dim spltviss As String() = ds.Tables(0).Rows(0).Item("VISIBILITY").ToString.Split(",")
                        ' UGNAME is split in step with VISIBILITY, so name i belongs to id i. If
                        ' UGNAME has fewer parts, the index below throws and the method returns
                        ' False.
                        Dim splugnm As String() = ds.Tables(0).Rows(0).Item("UGNAME").ToString.Split(",")
                        ' An upper bound of Count+1 gives Count+2 slots. For "A,B", the slots are
                        ' 0..3, slots 0 and 1 get users and slots 2 and 3 stay Nothing.
                        Dim objusr As user() = New user(spltviss.Count + 1) {}
                        For i = 0 To spltviss.Count - 1
                            ' A pair with an empty id or an empty name leaves its slot as Nothing.
                            ' For "A,,C", slot 1 is Nothing.
                            If spltviss(i) <> "" And splugnm(i) <> "" Then
                                Dim obj As New user
                                obj.userid = spltviss(i)
                                obj.username = splugnm(i)
                                objusr(i) = obj
                            End If

                        Next
                        Me.VISIBILITY = objusr
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when nm is free to use and False when the name is taken or the query fails, so
    ''' a False result does not tell those two cases apart. Any mode other than "NEW" leaves out the
    ''' row whose ID equals ID. Editing template 7 named "Welcome", when only template 7 has that
    ''' name, gives a count of 0 and so returns True.
    ''' </summary>
    Public Function CheckIfEmlTemplateExist(ByVal mode As String, ByVal nm As String, Optional ByVal ID As String = "") As Boolean
        Try
            Dim IfExist As String
            If mode = "NEW" Then
                IfExist = objDB.cmdExecuteScalar("SELECT COUNT(NAME) FROM ET_EMAILTEMPLATE_MASTER WHERE NAME=N'" & Replace(nm, "'", "''") & "' ")
            Else
                IfExist = objDB.cmdExecuteScalar("SELECT COUNT(NAME) FROM ET_EMAILTEMPLATE_MASTER WHERE NAME=N'" & Replace(nm, "'", "''") & "' AND ID !='" & Replace(ID, "'", "''") & "'")
            End If
            ' COUNT returns a number that is held here as a string. CDbl turns it back into a
            ' number for the comparison.
            If CDbl(IfExist) > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the current properties through ET_ADDEDIT_EMAILTEMPLATE under the given id. The
    ''' returned dataset is not read, so True only means that no exception occurred.
    ''' </summary>
    Public Function SetEmailTemplates(id As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("FROMEMAIL")
            arrValue.Add(FROMEMAIL)
            arrParam.Add("TO")
            arrValue.Add(TOEMAIL)
            arrParam.Add("BCC")
            arrValue.Add(BCC)
            arrParam.Add("SUBJECT")
            arrValue.Add(SUBJECT)
            arrParam.Add("FULLNAME")
            arrValue.Add(FULLNAME)
            arrParam.Add("EMAIL")
            arrValue.Add(EMAIL)
            arrParam.Add("VISIBILITY")
            Dim sVis As String = ""
            ' Joins the ids of the non-Nothing users with commas. For [A, Nothing, C] the result
            ' is "A,C". If VISIBILITY itself is Nothing, For Each throws and the method returns
            ' False.
            For Each vis As user In VISIBILITY
                If vis IsNot Nothing Then
                    If sVis = "" Then
                        sVis = vis.userid
                    Else
                        sVis = sVis + "," + vis.userid
                    End If
                End If

            Next
            arrValue.Add(sVis)
            arrParam.Add("MESSAGE")
            arrValue.Add(MESSAGE)
            arrParam.Add("ID")
            arrValue.Add(id)
            arrParam.Add("CATID")
            ' If EMAILTEMP_CATID was never set, reading it throws here and the method returns
            ' False.
            arrValue.Add(EMAILTEMP_CATID.EMAILTEMP_CATEGORYID)
            arrParam.Add("NAME")
            arrValue.Add(EMAILTEMP_NAME)

            Dim ds As DataSet = objDB.storeProcedureDataset("ET_ADDEDIT_EMAILTEMPLATE", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends the same parameter set as SetEmailTemplates to the same procedure. The only difference
    ''' is that ID is always the fixed string below rather than a value from the caller.
    ''' </summary>
    Public Function ADDEmailTemplates() As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("FROMEMAIL")
            arrValue.Add(FROMEMAIL)
            arrParam.Add("TO")
            arrValue.Add(TOEMAIL)
            arrParam.Add("BCC")
            arrValue.Add(BCC)
            arrParam.Add("SUBJECT")
            arrValue.Add(SUBJECT)
            arrParam.Add("FULLNAME")
            arrValue.Add(FULLNAME)
            arrParam.Add("EMAIL")
            arrValue.Add(EMAIL)
            arrParam.Add("VISIBILITY")
            Dim sVis As String = ""
            For Each vis As user In VISIBILITY
                If vis IsNot Nothing Then
                    If sVis = "" Then
                        sVis = vis.userid
                    Else
                        sVis = sVis + "," + vis.userid
                    End If
                End If

            Next
            arrValue.Add(sVis)
            arrParam.Add("MESSAGE")
            arrValue.Add(MESSAGE)
            arrParam.Add("ID")
            arrValue.Add("0000000000")
            arrParam.Add("CATID")
            arrValue.Add(EMAILTEMP_CATID.EMAILTEMP_CATEGORYID)
            arrParam.Add("NAME")
            arrValue.Add(EMAILTEMP_NAME)

            Dim ds As DataSet = objDB.storeProcedureDataset("ET_ADDEDIT_EMAILTEMPLATE", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Passes id to ET_DELETEEMAILTEMPLATE. It returns True whenever the call does not throw,
    ''' whether or not a row matched.
    ''' </summary>
    Public Function DeleteEmailTemplate(ByVal id As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("ID")
            arrValue.Add(id)
            objDB.storeProcedureNonQuery("ET_DELETEEMAILTEMPLATE", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Passes the currently loaded template fields, plus the three arguments, to
    ''' ET_ADDEMAILTEMPLATE_LOG, so the properties must be filled first. FULLNAME is sent as
    ''' FROMNAME. The return type is Object, but the value returned is always a Boolean.
    ''' </summary>
    Public Function SendEmail_EmailTemplate(ByVal emaillogid As String, ByVal STRFLID As String, ByVal USRID As String) As Object
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("ID")
            arrValue.Add(emaillogid)
            arrParam.Add("FROMEMAIL")
            arrValue.Add(FROMEMAIL)
            arrParam.Add("TO")
            arrValue.Add(TOEMAIL)
            arrParam.Add("BCC")
            arrValue.Add(BCC)
            arrParam.Add("SUBJECT")
            arrValue.Add(SUBJECT)
            arrParam.Add("MESSAGE")
            arrValue.Add(MESSAGE)
            arrParam.Add("EMAILTEMPLATEID")
            arrValue.Add(EMAILTEMPLATEID)
            arrParam.Add("FLID")
            arrValue.Add(STRFLID)
            arrParam.Add("USERID")
            arrValue.Add(USRID)
            arrParam.Add("FROMNAME")
            arrValue.Add(FULLNAME)
            objDB.storeProcedureNonQuery("ET_ADDEMAILTEMPLATE_LOG", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
End Class
''' <summary>
''' Holds one category's id and name and provides the read, write, add, delete and name-check calls
''' for the category table.
''' </summary>
Public Class EMAILTEMP_CATEGORY
    Implements IDisposable, IEMAILTEMP_CATEGORY
    Public Property EMAILTEMP_CATEGORYID As Integer Implements IEMAILTEMP_CATEGORY.EMAILTEMP_CATEGORYID
    Public Property EMAILTEMP_CATEGORYNAME As String Implements IEMAILTEMP_CATEGORY.EMAILTEMP_CATEGORYNAME
#Region "Implementing IDisposable"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Setting the Integer id to Nothing resets it to 0, and the name becomes Nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean) ' Overridable to be more useful
        If Not Me.disposedValue Then
            If disposing Then
                Me.EMAILTEMP_CATEGORYID = Nothing
                Me.EMAILTEMP_CATEGORYNAME = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put clean-up code in Dispose(disposing As Boolean) above.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    ''' <summary>
    ''' CInt runs before the id goes into the SQL text. A non-numeric ID throws and returns False,
    ''' which matches the result for an id with no row.
    ''' </summary>
    Public Function GetCategory_details(ID As String) As Boolean
        Try

            Dim dtcat As DataTable = objDB.cmdDataTable("SELECT CATEGORYNAME FROM ET_EMAILTEMP_CATEGORY WHERE CATEGORYID=" & CInt(ID))
            If dtcat.Rows.Count > 0 Then
                EMAILTEMP_CATEGORYNAME = dtcat.Rows(0).Item("CATEGORYNAME")
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends ID and strcatnm to ET_ADDEDITEMAILTEMPCATEGORY. The Finally block clears both lists
    ''' after the call, whether it succeeded or failed.
    ''' </summary>
    Public Function SetCategory_Details(ID As Integer, strcatnm As String) As Boolean

        Try

            arrParam = New ArrayList
            arrValue = New ArrayList

            ' Both names are added before both values. The pairing still holds because the order
            ' is the same in each list: CATEGORYID goes with ID and CATEGORYNAME goes with
            ' strcatnm.
            arrParam.Add("CATEGORYID")
            arrParam.Add("CATEGORYNAME")
            arrValue.Add(ID)
            arrValue.Add(strcatnm)

            objDB.storeProcedureNonQuery("ET_ADDEDITEMAILTEMPCATEGORY", arrParam, arrValue)
            Return True
        Catch ex As Exception

            WriteLogError(LogLocation.Client, ex)
            Return False

        Finally

            arrParam = Nothing
            arrValue = Nothing

        End Try
    End Function
    ''' <summary>
    ''' Calls the same procedure as SetCategory_Details, always with -1 as CATEGORYID rather than a
    ''' value from the caller.
    ''' </summary>
    Public Function AddCategory(name As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("CATEGORYID")
            arrParam.Add("CATEGORYNAME")
            arrValue.Add(-1)
            arrValue.Add(name)

            objDB.storeProcedureNonQuery("ET_ADDEDITEMAILTEMPCATEGORY", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends catid as CATID to ET_DELETEEMAILTEMP_CATEGORY. A False result means only that the call
    ''' threw.
    ''' </summary>
    Public Function DeleteCategory(catid As Integer) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("CATID")
            arrValue.Add(catid)
            objDB.storeProcedureNonQuery("ET_DELETEEMAILTEMP_CATEGORY", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same rule as CheckIfEmlTemplateExist: True means no other category has the name
    ''' nm. When mode is not "NEW", the category whose id equals ID is left out. With the default ID
    ''' of -1, that condition is added to the query unchanged.
    ''' </summary>
    Public Function CheckIfCatExist(ByVal mode As String, ByVal nm As String, Optional ID As Integer = -1) As Boolean
        Try
            Dim IfExist As String
            If mode = "NEW" Then
                IfExist = objDB.cmdExecuteScalar("SELECT COUNT(CATEGORYNAME) FROM ET_EMAILTEMP_CATEGORY WHERE CATEGORYNAME=N'" & Replace(nm, "'", "''") & "' ")
            Else
                IfExist = objDB.cmdExecuteScalar("SELECT COUNT(CATEGORYNAME) FROM ET_EMAILTEMP_CATEGORY WHERE CATEGORYNAME=N'" & Replace(nm, "'", "''") & "' AND CATEGORYID !=" & ID)
            End If
            If CDbl(IfExist) > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

End Class
''' <summary>
''' One entry of a template's visibility list. GetEmailTemplateDetails fills both fields, but only
''' userid is written back when saving.
''' </summary>
Public Class user
    Public userid As String
    Public username As String
End Class
