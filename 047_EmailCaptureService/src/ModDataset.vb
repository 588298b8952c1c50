' Builds the in-memory DataSet layouts the service fills elsewhere. Schema_dataset passes each
' query with a table name to objDB.cmdSchema, then reads that table back by the same name, relaxes
' null rules on some columns and adds columns that exist only in memory. cutDS, SetSaveSearchDs
' and SetCheckincheckoutDS build their tables purely in code. Every function catches its own
' exceptions, logs them with WriteLogEmail and then returns Nothing, so callers have to check for
' Nothing.
Imports DBOperation
Imports System.IO
Imports GalbeRio.ModMain

Public Module ModDataset
    ''' <summary>
    ''' Shared by the whole module. cutDS adds its CONTAINER table to this same instance and returns
    ''' it, so every caller gets one shared object rather than a copy.
    ''' </summary>
    Public dsFileDetails As New DataSet
    ''' <summary>
    ''' Each cmdSchema call must leave a table under the name it was given, because the lines after
    ''' it index Tables by that name. A missing table or column gives a NullReferenceException,
    ''' which the Catch turns into a Nothing result.
    ''' </summary>
    Public Function Schema_dataset(ByVal objDB As clsSQLDBOperation) As DataSet
        Try
            Dim dsHold As New DataSet
            Dim strQuery As String

            ' The join matches a container to the first 10 characters of the version id. For
            ' example, FILEVERSION.FILEID "ABCDEFGHIJ02" reduces to "ABCDEFGHIJ" and pairs with
            ' the CONTAINER row of that FILEID. SQL SUBSTRING starts counting at 1.
            strQuery = "SELECT FILEVERSION.FILEID,CONTAINER.FILENAME,CONTAINER.FOLDERID, CONTAINER.FILEDESC,CONTAINER.VERSIONNOTE,CONTAINER.FILESIZE," & _
                      "CONTAINER.SELFDELETEFLAG,  CONTAINER.THUMBNAIL,CONTAINER.LINKTO,CONTAINER.NOTES,CONTAINER.PAGECOUNT," & _
                      "CONTAINER.OCR_FLAG,CONTAINER.SECTIONID, CONTAINER.SECURITYID,CONTAINER.AUDITID," & _
                      "CONTAINER.FILECREATEDDATE,CONTAINER.FILEMODIFIEDDATE, CONTAINER.FILEACCESSEDDATE,CONTAINER.PROFID " & _
                      "FROM CONTAINER,FILEVERSION  WHERE  CONTAINER.FILEID = SUBSTRING(FILEVERSION.FILEID,1,10)"
            objDB.cmdSchema(strQuery, dsHold, "CONTAINER")
            ' Column 0 is FILEVERSION.FILEID, the first item in the SELECT list. Nulls are allowed
            ' there, and the MaxLength of 20 set below makes assigning a longer string raise an
            ' exception.
            dsHold.Tables("CONTAINER").Columns(0).AllowDBNull = True
            dsHold.Tables("CONTAINER").Columns("SELFDELETEFLAG").AllowDBNull = True

            dsHold.Tables("CONTAINER").Columns(0).MaxLength = 20

            ' The columns added from here have no type argument, so they default to String. They
            ' are not part of the query and are only filled in memory.
            Dim colSFilePath As DataColumn
            colSFilePath = New DataColumn("SFILEPATH")
            dsHold.Tables("CONTAINER").Columns.Add(colSFilePath)

            Dim colParentFolderPath As DataColumn
            colParentFolderPath = New DataColumn("PARENTFOLDERPATH")
            dsHold.Tables("CONTAINER").Columns.Add(colParentFolderPath)

            Dim colParentFolderIDPath As DataColumn
            colParentFolderIDPath = New DataColumn("PARENTFOLDERIDPATH")
            dsHold.Tables("CONTAINER").Columns.Add(colParentFolderIDPath)

            Dim colDestinationFilePath As DataColumn
            colDestinationFilePath = New DataColumn("DESTINATIONFILEPATH")
            dsHold.Tables("CONTAINER").Columns.Add(colDestinationFilePath)

            Dim colFileFolder As DataColumn
            colFileFolder = New DataColumn("FILEFOLDER")
            dsHold.Tables("CONTAINER").Columns.Add(colFileFolder)
            ' the flag, workflow and content hash the import dialog (009) gives each file and folder
            dsHold.Tables("CONTAINER").Columns.Add(New DataColumn("FLAGID"))
            dsHold.Tables("CONTAINER").Columns.Add(New DataColumn("WFID"))
            dsHold.Tables("CONTAINER").Columns.Add(New DataColumn("HASHCODE"))

            ' TOP 1 caps the query at one row. The code that follows works only with the column
            ' layout of FOLDERSTRUCTURE.
            strQuery = "SELECT TOP 1 * FROM FOLDERSTRUCTURE"
            objDB.cmdSchema(strQuery, dsHold, "FOLDERSTRUCTURE")
            dsHold.Tables("FOLDERSTRUCTURE").Columns("FOLDERID").AllowDBNull = True

            ' The old variable now holds a new column named SFOLDERPATH. New DataColumn objects
            ' are needed because a column already attached to CONTAINER cannot be added to a
            ' second table.
            colSFilePath = New DataColumn("SFOLDERPATH")
            dsHold.Tables("FOLDERSTRUCTURE").Columns.Add(colSFilePath)

            Dim colFFParentFolderPath As DataColumn
            colFFParentFolderPath = New DataColumn("PARENTFOLDERPATH")
            dsHold.Tables("FOLDERSTRUCTURE").Columns.Add(colFFParentFolderPath)

            Dim colFFParentFolderIDPath As DataColumn
            colFFParentFolderIDPath = New DataColumn("PARENTFOLDERIDPATH")
            dsHold.Tables("FOLDERSTRUCTURE").Columns.Add(colFFParentFolderIDPath)

            Dim colDestinationFolderPath As DataColumn
            colDestinationFolderPath = New DataColumn("DESTINATIONFOLDERPATH")
            dsHold.Tables("FOLDERSTRUCTURE").Columns.Add(colDestinationFolderPath)

            colFileFolder = New DataColumn("FILEFOLDER")
            dsHold.Tables("FOLDERSTRUCTURE").Columns.Add(colFileFolder)
            dsHold.Tables("FOLDERSTRUCTURE").Columns.Add(New DataColumn("WFID"))
            ' These four names must exist among the FOLDERSTRUCTURE columns; otherwise
            ' Columns(name) returns Nothing and the whole function ends in the Catch.
            dsHold.Tables("FOLDERSTRUCTURE").Columns("OWNERID").AllowDBNull = True
            dsHold.Tables("FOLDERSTRUCTURE").Columns("CHECKOUTFLG").AllowDBNull = True
            dsHold.Tables("FOLDERSTRUCTURE").Columns("SELFDELETEFLAG").AllowDBNull = True
            dsHold.Tables("FOLDERSTRUCTURE").Columns("HASCHILD").AllowDBNull = True
            strQuery = "SELECT * FROM FILEPROPERTIES"

            objDB.cmdSchema(strQuery, dsHold, "FILEPROPERTIES")

            colSFilePath = New DataColumn("SFILEPATH")
            dsHold.Tables("FILEPROPERTIES").Columns.Add(colSFilePath)
            ' Nulls are allowed on the key and value columns so rows can be added before those
            ' values are set.
            dsHold.Tables("FILEPROPERTIES").Columns("FILEID").AllowDBNull = True
            dsHold.Tables("FILEPROPERTIES").Columns("PROPERTYID").AllowDBNull = True
            dsHold.Tables("FILEPROPERTIES").Columns("PROPERTYVALUE").AllowDBNull = True

            colParentFolderPath = New DataColumn("PARENTFOLDERPATH")
            dsHold.Tables("FILEPROPERTIES").Columns.Add(colParentFolderPath)
            ' Although the variable is named colParentFolderPath, here it holds the new PROFILEID
            ' column. The same reuse occurs for FOLDERPROPERTIES below.
            colParentFolderPath = New DataColumn("PROFILEID")
            dsHold.Tables("FILEPROPERTIES").Columns.Add(colParentFolderPath)

            strQuery = "SELECT * FROM FOLDERPROPERTIES"

            objDB.cmdSchema(strQuery, dsHold, "FOLDERPROPERTIES")

            colSFilePath = New DataColumn("SFOLDERPATH")
            dsHold.Tables("FOLDERPROPERTIES").Columns.Add(colSFilePath)
            dsHold.Tables("FOLDERPROPERTIES").Columns("FOLDERID").AllowDBNull = True
            dsHold.Tables("FOLDERPROPERTIES").Columns("PROPERTYID").AllowDBNull = True
            dsHold.Tables("FOLDERPROPERTIES").Columns("PROPERTYVALUE").AllowDBNull = True

            colParentFolderPath = New DataColumn("PARENTFOLDERPATH")
            dsHold.Tables("FOLDERPROPERTIES").Columns.Add(colParentFolderPath)
            colParentFolderPath = New DataColumn("PROFILEID")
            dsHold.Tables("FOLDERPROPERTIES").Columns.Add(colParentFolderPath)

            ' This table keeps only five FOLDERSTRUCTURE columns and gets no in-memory extras.
            strQuery = "SELECT TOP 1 FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE"
            objDB.cmdSchema(strQuery, dsHold, "DESTINATIONFOLDER")
            Return dsHold

        Catch ex As Exception
            ' After logging, no Return runs, so the function yields Nothing and any partly built
            ' dsHold is dropped.
            WriteLogEmail(ex.ToString)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Adds CONTAINER to the shared dsFileDetails each time it is called. A second call finds the
    ''' name already taken, the Add throws, and the call logs the error and returns Nothing. The
    ''' three columns default to String.
    ''' </summary>
    Public Function cutDS() As DataSet
        Try
            dsFileDetails.Tables.Add("CONTAINER")
            Dim dc1 As New DataColumn("FFID")
            dsFileDetails.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("FILENAME")
            dsFileDetails.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("FILESIZE")
            dsFileDetails.Tables("CONTAINER").Columns.Add(dc1)
            Return dsFileDetails
        Catch ex As Exception
            WriteLogEmail(ex.ToString)
            ' Exit Function here leaves the function with a return value of Nothing.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Builds a fresh DataSet on every call with two tables, SAVESEARCH and SSPROFILE. Every column
    ''' defaults to String, so dates, sizes and flags are held as text.
    ''' </summary>
    Public Function SetSaveSearchDs() As DataSet
        Try
            Dim dc1 As DataColumn
            Dim dcArr(1) As DataColumn
            Dim dcArr1(1) As DataColumn
            Dim ssDs As New DataSet
            ssDs.Tables.Add("SAVESEARCH")

            dc1 = New DataColumn("SSNO")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SSNAME")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("CONDFLG")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SFNAME")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SDESC")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SCONT")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SVERSION")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SNOTE")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SPATH")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("FILECREATED")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("CHECKEDBY")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("FROM_DT")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("THROUGH_DT")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("FILEMODE")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("DAYS")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SIZEMODE")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("FSIZE")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("OWNERID")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SPROFILE")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("STEXT")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("VERSION")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SEARCHTEXT")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("FLAGNAME")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SFOLDERFILE")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SOWNER")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SECURITY")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("TYPEOFSEARCH")
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            dc1 = New DataColumn("SEARCHTAB")
            ' SEARCHTAB goes into slot 0 of dcArr, which is the array assigned as the table's
            ' PrimaryKey.
            dcArr(0) = dc1
            ssDs.Tables("SAVESEARCH").Columns.Add(dc1)
            ssDs.Tables("SAVESEARCH").PrimaryKey = dcArr

            ' SSPROFILE shares the SSNO and SEARCHTAB column names with SAVESEARCH, but no
            ' DataRelation ties the two tables together. Matching rows is left to whatever code
            ' fills them.
            ssDs.Tables.Add("SSPROFILE")
            dc1 = New DataColumn("SSNO")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("CONDITION")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("PROFILEID")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("PROPERTYID")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("CRITERIA")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("PROPERTYVALUE")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("WITHABOVE")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)
            dc1 = New DataColumn("SEARCHTAB")
            ssDs.Tables("SSPROFILE").Columns.Add(dc1)

            Return ssDs
        Catch ex As Exception
            WriteLogEmail(ex.ToString)
            Exit Function
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Unlike cutDS, this returns a new DataSet on every call, so repeated calls never clash over
    ''' the CONTAINER table name.
    ''' </summary>
    Public Function SetCheckincheckoutDS() As DataSet
        Try
            Dim dsCheckInCheckOut As New DataSet
            Dim dc1 As DataColumn
            dsCheckInCheckOut.Tables.Add("CONTAINER")
            ' Type.GetType("System.String") resolves to String, so all nine columns are explicitly
            ' text.
            dc1 = New DataColumn("ID", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("PARENTTAG", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("NAME", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("FILEDESC", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("AUDITFLAG", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("VERSIONFLAG", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("PATH", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            ' SIZE is stored as text, so sorting a view on it orders by characters. For example,
            ' "100" comes before "20".
            dc1 = New DataColumn("SIZE", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            dc1 = New DataColumn("LINKTO", Type.GetType("System.String"))
            dsCheckInCheckOut.Tables("CONTAINER").Columns.Add(dc1)
            Return dsCheckInCheckOut
        Catch ex As Exception
            ' The error is logged, and the Exit Function below returns Nothing to the caller.
            WriteLogEmail(ex.ToString)
            Exit Function
        Finally
        End Try
    End Function
End Module
