' Runs one version step of the database upgrade and returns whether it succeeded. It drops
' procedures and functions (and views for 10.0) using scripts from CreateScript. It then runs the
' embedded SQL{ver}.sql schema script and the DVSBFUN, DVSBPROC and DVSBVIEW scripts through
' sqlServer's connection context, after rewriting the word DVSB to DBName. Next it runs the data
' step chosen by ver, mostly through the module's shared conn and cmd and the helpers
' cmdExecuteNonQuery, cmdDataTable, AddXMLTag, storeProcedureNonQuery and the UpdateXmlColumn
' wrappers. It then commits the transaction on sqlServer's connection context, which it never
' begins itself, and only after that runs the 10.0 and 11.5 column moves and the 6.0 full-text
' reload.
Imports System.IO
Imports System.Data.SqlClient
Imports GalbeRio

Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports System.Xml
Imports System.Text
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports System.Text.RegularExpressions
Imports JalraVex
Imports DevExpress.XtraRichEdit
Imports System.Data.SqlTypes
Imports UnRARNET
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Reflection
Partial Module mainMod

    ''' <summary>
    ''' Upgrades the database to a single version. It drops procedures and functions (and views for
    ''' 10.0), runs the SQL{ver}.sql schema script, recreates functions, procedures and views from
    ''' embedded scripts, runs the data steps for ver, and then commits. Any failure up to the
    ''' commit is logged and returns False. A version with no Case branch still commits after the
    ''' scripts. ver must match both a Case label and the resource names exactly, for example
    ''' "7.2.0130".
    ''' </summary>
    Public Function UpdateScript(ByVal ver As String, ByRef sqlServer As Microsoft.SqlServer.Management.Smo.Server) As Boolean

        ' Everything up to the commit sits inside this block. An exception in a data step that has
        ' no handler of its own, such as a failing SqlCommand, a missing resource or a bad
        ' conversion inside a Case branch, therefore reaches the final handler, is logged, and
        ' returns False without committing.
        Try
            ' cmdtext is reused for every script in turn. The procedure, function and view drop
            ' scripts, the schema script and the three creation scripts each overwrite it before
            ' it is run.
            Dim cmdtext As String
            Try
                ' As CreateScript is written in the module, it lists every non-shipped object of
                ' type 'P' and builds one bracketed DROP PROCEDURE line for each, doubling any
                ' closing bracket. A procedure named Get]Data gives DROP PROCEDURE [Get]]Data].
                ' With no procedures it returns SELECT 1, not an empty string.
                cmdtext = CreateScript(ObjType.DropProcedure)
                ' An empty string from CreateScript means the drop script could not be built, so
                ' the update stops before any schema change.
                If cmdtext = "" Then
                    WriteLogServer("Drop Procedures failed")
                    WriteLogServer("Update script failed")
                    Return False
                Else
                    ' The drop batch runs through sqlServer's connection, the same one the schema
                    ' and creation scripts use. Removing every procedure first means the CREATE
                    ' PROCEDURE statements of the embedded procedure script do not meet an
                    ' existing object of the same name.
                    sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                    WriteLogServer("Procedures dropped successfully")
                End If

                ' CreateScript selects functions by the types FN, IF and TF, so scalar, inline
                ' table-valued and multi-statement table-valued T-SQL functions are dropped, and
                ' other object types are not in the list. A DROP that SQL Server refuses, for
                ' example because a schema-bound object still refers to the function, lands in the
                ' handler below.
                cmdtext = CreateScript(ObjType.DropFunction)
                If cmdtext = "" Then
                    WriteLogServer("Drop Functions failed")
                    WriteLogServer("Update script failed")
                    Return False
                Else
                    sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                    WriteLogServer("Functions dropped successfully")
                End If
                ' Views are dropped and recreated only for 10.0.
                If ver = "10.0" Then
                    ' CreateScript(ObjType.DropView) builds one DROP VIEW line for every
                    ' non-shipped object of type 'V'. It returns SELECT 1 when there are none, and
                    ' that text is then run like any other script.
                    cmdtext = CreateScript(ObjType.DropView)
                    ' For views, "NO DATA" means there is nothing to drop, and the step is
                    ' skipped.
                    If cmdtext = "" Then
                        WriteLogServer("Drop Views failed")
                        WriteLogServer("Update script failed")
                        Return False
                    ElseIf cmdtext = "NO DATA" Then
                        'NO ACTION
                    Else
                        sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                        WriteLogServer("Views dropped successfully")
                    End If
                End If
            Catch ex1 As Exception
                ' This handler catches an error from any of the drop batches. By then some objects
                ' may already have been dropped on sqlServer's connection, and nothing on this
                ' path reaches the commit.
                WriteLogServer("Error in droping procedure and function" & vbCr & ex1.ToString())
                WriteLogServer("Update script failed")
                Return False
            End Try

            WriteLogServer("Start reading Database script v" & ver)
            ' objectfiltername receives the logical name of the database's FILESTREAM file, which
            ' replaces the word DVFStream in the schema script when FileStreamExist is set.
            Dim objectfiltername As String
            ' The schema script is read from this executable's own embedded resources, so ver
            ' becomes part of a resource name. For ver 11.5 the lookup is SQL11.5.sql under
            ' mainMod's namespace.
            Dim asm As Assembly = Assembly.GetExecutingAssembly
            ' Resource names are resolved under mainMod's namespace; for ver "10.0" the name is
            ' SQL10.0.sql. A missing resource gives Nothing, the StreamReader below then throws,
            ' and the update fails in the read-script handler.
            Dim s As Stream = asm.GetManifestResourceStream(GetType(mainMod), "SQL" & ver & ".sql")

            ' This block's handler also covers the registry read and the FILESTREAM name lookup. A
            ' failure in either one fails the update before the schema script runs.
            Try
                ' When the script has no byte order mark, it is decoded in the system ANSI code
                ' page.
                Dim sr As StreamReader = New StreamReader(s, Encoding.Default, True)
                ' ReadToEnd loads the whole script into one string, which is later handed to SMO
                ' in a single call rather than statement by statement.
                cmdtext = sr.ReadToEnd()
                ' Closing the reader also closes the resource stream s that it wraps.
                sr.Close()

                ' This is a whole-word replace. With DBName = Sales, "USE [DVSB]" becomes "USE
                ' [Sales]", while a longer word that only contains DVSB is left as written.
                cmdtext = System.Text.RegularExpressions.Regex.Replace(cmdtext, "\bDVSB\b", DBName)
                ' OpenSubKey returns Nothing when the key is absent, and the call on it then
                ' throws into the read-script handler, which fails the update. A missing
                ' FileStreamExist value converts to False.
                Dim FileStreamExist As Boolean = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("FileStreamExist")
                ' The database is asked for its FILESTREAM file only when the Server key's
                ' FileStreamExist value converts to True. Otherwise DVFStream stays in the script
                ' text exactly as written.
                If FileStreamExist = True Then
                    ' cmd is the module-level command that the data steps below also use. This
                    ' lookup runs on conn, not through sqlServer's connection context.
                    cmd = New SqlCommand
                    ' The script's DVFStream name stands for this database's FILESTREAM file. When
                    ' no such file exists, ExecuteScalar returns Nothing and the name is left as
                    ' written. When several exist, only the first row returned is used.
                    cmd.CommandText = "SELECT NAME FROM SYS.master_files WHERE database_id = DB_ID(@DBNAME) and type_desc='FILESTREAM'"
                    cmd.Connection = conn
                    cmd.Parameters.AddWithValue("@DBNAME", DBName)
                    ' ExecuteScalar returns an Object, which is converted to String when assigned
                    ' to objectfiltername.
                    objectfiltername = cmd.ExecuteScalar()
                    cmd.Dispose()
                    If Not objectfiltername Is Nothing Then
                        ' If the FILESTREAM file is named Sales_FS, every whole-word DVFStream
                        ' becomes Sales_FS. A word such as DVFStreamData is left alone, because
                        ' there is no word boundary between m and D.
                        cmdtext = System.Text.RegularExpressions.Regex.Replace(cmdtext, "\bDVFStream\b", objectfiltername)
                    End If
                End If
            Catch ex2 As Exception
                ' A missing schema resource, a missing Server key and a failed FILESTREAM lookup
                ' all end here, before this version makes any schema change.
                WriteLogServer("Error in reading Database script v" & ver & vbCrLf & ex2.ToString())
                WriteLogServer("Update script failed")
                Return False
            End Try

            WriteLogServer("Database script read successfully")
            Try
                WriteLogServer("Start executing Database script v" & ver)
                ' SMO's ExecuteNonQuery splits the text on GO lines, so the script may contain
                ' several batches.
                sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                WriteLogServer("Database script executed successfully")
            Catch ex3 As Exception
                ' SMO runs the batches in order and stops at the first one that fails, so the
                ' earlier batches of the script have already run. This path never reaches the
                ' commit.
                WriteLogServer("Error in executing Database script v" & ver & vbCrLf & ex3.ToString())
                WriteLogServer("Update script failed")
                Return False
            End Try

            ' The data steps below call DBO.GETKEYTAG, DBO.NAMEPATH and dbo.GETID_BYNAMEPATH, and
            ' procedures such as NEWFOLDER and UPDATEFAVORITE. All recreation must therefore
            ' finish before the Select Case runs. Functions are created before procedures.
            Try
                WriteLogServer("Functions creation started")
                Dim fs As StreamReader
                ' A missing resource throws into the handler below, and the update returns False.
                fs = New StreamReader(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(mainMod), "DVSBFUN" & ver & ".sql"))
                ' The reader was created without an encoding, so it decodes UTF-8 unless a byte
                ' order mark names another encoding. The schema script above falls back to the
                ' system ANSI code page instead.
                cmdtext = fs.ReadToEnd()
                fs.Close()
                fs.Dispose()
                ' The function script gets the same whole-word DVSB replacement as the schema
                ' script, so a reference written as [DVSB] in the script names this database.
                cmdtext = System.Text.RegularExpressions.Regex.Replace(cmdtext, "\bDVSB\b", DBName)
                sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                WriteLogServer("Functions created successfully")

                WriteLogServer("Procedures creation started")
                Dim ps As StreamReader
                ' A missing DVSBPROC{ver}.sql resource makes this constructor throw, and the
                ' handler below returns False. The functions created just above are left in place.
                ps = New StreamReader(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(mainMod), "DVSBPROC" & ver & ".sql"))
                cmdtext = ps.ReadToEnd()
                ps.Close()
                ps.Dispose()
                cmdtext = System.Text.RegularExpressions.Regex.Replace(cmdtext, "\bDVSB\b", DBName)
                sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                WriteLogServer("Procedures created successfully")
                ' The view script is read only for 10.0, the one version whose views were dropped
                ' above. In every other version the existing views stay as they are.
                If ver = "10.0" Then
                    WriteLogServer("view creation started")
                    Dim vs As StreamReader
                    ' Only DVSBVIEW10.0.sql is ever looked up here, because this branch runs only
                    ' when ver is 10.0.
                    vs = New StreamReader(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(mainMod), "DVSBVIEW" & ver & ".sql"))
                    cmdtext = vs.ReadToEnd()
                    vs.Close()
                    vs.Dispose()
                    cmdtext = System.Text.RegularExpressions.Regex.Replace(cmdtext, "\bDVSB\b", DBName)
                    sqlServer.ConnectionContext.ExecuteNonQuery(cmdtext)
                    WriteLogServer("view created successfully")

                End If
            Catch ex4 As Exception
                ' This handler catches a failure in any of the three creation stages. The last
                ' success message written before it shows which stage was reached.
                WriteLogServer("Error in dropping Procedures/Functions" & vbCr & ex4.ToString())
                Return False
            End Try


            ' There is no Case Else, so a version without a branch gets no data step.
            Select Case ver
                ' 6.0 converts the old binary per-user settings into the xml-typed USERSETTING_XML
                ' column. It refreshes two server values, writes the embedded 6.0 settings
                ' document to disk, stores it as SETTING.USERSETTING_XML, gives every user a
                ' merged copy, and then drops the old USERSETTING columns.
                Case "6.0"


                    'changed for update
                    If Not Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML") Then
                        ' CreateDirectory also creates any missing parent folder under the common
                        ' application data folder.
                        Directory.CreateDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML")
                    End If
                    ' The ROOTNODE value becomes whatever GETKEYTAG returns for RN1. If that is
                    ' NULL, TAGVAL becomes NULL as well. Every row with that TAGNAME is updated.
                    cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL=(SELECT DBO.GETKEYTAG('RN1')) WHERE TAGNAME='ROOTNODE'")
                    ' Only groups still holding the old rights string are changed, so a second run
                    ' changes nothing more.
                    cmdExecuteNonQuery("UPDATE GROUPMASTER SET GROUPRIGHT='YYYNNNNNNNNN'  WHERE GROUPNAME=(SELECT DBO.GETKEYTAG('UG5')) AND GROUPRIGHT='YYNNNNNNNNNN'")

                    ' The settings file is deleted and rewritten from the embedded XML resource
                    ' before it is loaded.
                    If System.IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\MelranexSB.xml") Then
                        System.IO.File.Delete(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\MelranexSB.xml")
                    End If
                    Dim sizeDVU As Integer = 4096 'Or any number you want
                    ' FileMode.Create creates the file, or empties it if it already exists, before
                    ' the resource bytes are copied in.
                    Dim fsDVU As New System.IO.FileStream(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\MelranexSB.xml", IO.FileMode.Create)

                    ' If the resource is missing, this stream is Nothing and the first Read throws
                    ' into the outer handler, which fails the version.
                    Dim _sRearchXML As Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(mainMod), "MelranexSB60.xml")
                    Dim arrByte(sizeDVU - 1) As Byte
                    ' Read returns 0 at end of stream, and each Write uses the count actually
                    ' read. A 10,000-byte resource is therefore copied as 4,096 + 4,096 + 1,808
                    ' bytes.
                    Dim lenDVU As Integer = _sRearchXML.Read(arrByte, 0, sizeDVU)
                    Do While lenDVU > 0
                        fsDVU.Write(arrByte, 0, lenDVU)
                        lenDVU = _sRearchXML.Read(arrByte, 0, sizeDVU)
                    Loop
                    _sRearchXML.Close()
                    fsDVU.Close()

                    ' Pumps pending window messages so the form stays responsive during the long
                    ' update.
                    System.Windows.Forms.Application.DoEvents()
                    Dim xmlDATA As XmlDocument = New XmlDocument()
                    ' The document is loaded back from the file just written, so SETTING receives
                    ' the resource's content as XmlDocument parses it.
                    xmlDATA.Load(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\MelranexSB.xml")

                    ' Each statement in this branch gets a fresh command, which is disposed after
                    ' it runs.
                    cmd = New SqlCommand
                    ' There is no WHERE clause, so every SETTING row gets the same document.
                    cmd.CommandText = "UPDATE SETTING SET USERSETTING_XML = @XMLSETTING"
                    cmd.Connection = conn
                    ' The parameter is typed Xml, so SQL Server parses the value as XML when it is
                    ' stored, and malformed content fails the update.
                    Dim iParam As New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                    ' XmlResolver is Nothing, so no external DTD or entity is fetched while the
                    ' text is read into the SqlXml value.
                    iParam.Value = New SqlXml(New XmlTextReader(xmlDATA.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                    cmd.Parameters.Add(iParam)
                    ' This store must happen before the user loop, because AddXMLTag below reads
                    ' its default tags from SETTING.USERSETTING_XML.
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    WriteLogServer("SETTING's usersetting_xml updated successfully")


                    'update users table
                    If cmdExecuteScalar("SELECT COUNT(*) FROM SYS.COLUMNS WHERE NAME = N'USERSETTING' AND  OBJECT_ID = OBJECT_ID(N'[DBO].[USERMASTER]')", False) > 0 Then
                        'TO COVER OLD verSION ADDED UNDER USER IN XML SETTING AND ALSO NEED TO CONVERT XML SETTING TO SQL XML
                        Dim usersettings() As Byte
                        ' SELECT * brings every USERMASTER column into memory, including the old
                        ' USERSETTING bytes. Only USERSETTING and USERID are read from the rows.
                        Dim dtUsers As DataTable = cmdDataTable("SELECT * FROM USERMASTER")
                        ' The counter is a Short, so the bound Rows.Count - 1 must fit in 32,767.
                        ' With 32,769 users the bound is 32,768: the conversion raises an
                        ' OverflowException before the first pass, and the outer handler fails the
                        ' version.
                        For ds As Short = 0 To dtUsers.Rows.Count - 1
                            ' A user with no old settings gets a copy of the SETTING document. The
                            ' scalar subquery raises an error if SETTING holds more than one row.
                            If IsDBNull(dtUsers.Rows(ds)("USERSETTING")) OrElse DirectCast(dtUsers.Rows(ds)("USERSETTING"), Byte()).Length = 0 Then
                                ' This UPDATE copies SETTING.USERSETTING_XML, which now holds the
                                ' 6.0 resource document, to a user who had no old settings.
                                cmd = New SqlCommand
                                cmd.CommandText = "UPDATE USERMASTER SET USERSETTING_XML=(SELECT USERSETTING_XML FROM SETTING) WHERE USERID=@USERID"
                                cmd.Connection = conn
                                cmd.Parameters.AddWithValue("@USERID", dtUsers.Rows(ds)("USERID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                ' Users handled here skip the AddXMLTag merge, because their copy
                                ' already is the default document.
                                Continue For
                            End If
                            System.Windows.Forms.Application.DoEvents()
                            Try
                                ' The DataTable value is an Object holding a Byte array, and it is
                                ' assigned without an explicit cast. A value of another type would
                                ' throw inside this Try and return False.
                                usersettings = dtUsers.Rows(ds)("USERSETTING")
                                Dim xDoc As XmlDocument = New XmlDocument
                                Dim memstream As New IO.MemoryStream(usersettings)
                                ' Load works out the encoding from a byte order mark or from the
                                ' document's declaration, so the old bytes need not be UTF-8.
                                xDoc.Load(memstream)
                                memstream.Dispose()
                                ' The list is live, but the loop only changes text inside existing
                                ' children, so its count stays the same throughout.
                                Dim nCount As XmlNodeList = xDoc.DocumentElement.ChildNodes
                                ' Only direct children of the root are checked. An empty child
                                ' gets the literal text "NULL", and nested elements are left as
                                ' they are.
                                For k As Short = 0 To nCount.Count - 1
                                    ' For <Root><A/><B>5</B></Root>, A gets the text NULL and B
                                    ' keeps 5.
                                    If nCount.Item(k).InnerText = "" Then
                                        nCount.Item(k).InnerText = "NULL"
                                    End If
                                Next

                                ' As AddXMLTag is written, its tags come from
                                ' SETTING.USERSETTING_XML, stored just above. Each direct child of
                                ' that root whose name this user's root lacks is copied in with
                                ' its default content. ver appears only in the log line AddXMLTag
                                ' writes.
                                AddXMLTag(ver, xDoc)
                                usersettings = Nothing
                                System.Windows.Forms.Application.DoEvents()
                                cmd = New SqlCommand
                                cmd.CommandText = "UPDATE USERMASTER SET USERSETTING_XML = @XMLSETTING WHERE USERID=@USERID"
                                cmd.Connection = conn
                                Dim uParam As New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                                uParam.Value = New SqlXml(New XmlTextReader(xDoc.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                                cmd.Parameters.Add(uParam)
                                ' USERID is passed as the DataTable's Object value, so
                                ' AddWithValue infers the SQL type from the column's .NET type.
                                cmd.Parameters.AddWithValue("@USERID", dtUsers.Rows(ds)("USERID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                            Catch ex As Exception
                                ' A single unreadable user document stops the whole update before
                                ' the commit.
                                WriteLogServer("Error updating userseeting_xml for " & dtUsers.Rows(ds)("USERID"))
                                Return False
                            End Try
                        Next
                        WriteLogServer("UserMaster's usersetting_xml updated successfully")
                    End If

                    ' The column is dropped only after every user has been converted. IF EXISTS
                    ' lets a rerun pass.
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM SYS.COLUMNS WHERE NAME = N'USERSETTING' AND  OBJECT_ID = OBJECT_ID(N'[DBO].[USERMASTER]')) ALTER TABLE [DBO].[USERMASTER] DROP COLUMN USERSETTING")
                    WriteLogServer("UserMaster's usersetting column dropped successfully")

                    ' SETTING's own old column is removed the same way. Both drops are guarded, so
                    ' rerunning 6.0 on an already converted database does not fail at this point.
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM SYS.COLUMNS WHERE NAME = N'USERSETTING' AND  OBJECT_ID = OBJECT_ID(N'[DBO].[SETTING]')) ALTER TABLE [DBO].[SETTING] DROP COLUMN USERSETTING")
                    WriteLogServer("Setting's usersetting column dropped successfully")

                    'FINSISHED WITH XML , drop setting column

                    WriteLogServer("Tables updated successfully. v" & ver)
                ' 7.0 merges default tags into SETTING's settings document and into every user's.
                ' It also gives each user except UR0000 a row of default workflow options.
                Case "7.0"
                    WriteLogServer("SETTING's usersetting_xml: START UPDATE")
                    cmd = New SqlCommand
                    cmd.CommandText = "SELECT USERSETTING_XML FROM SETTING"
                    cmd.Connection = conn
                    ' ExecuteScalar returns the first row's value. A NULL value or an empty table
                    ' throws during the conversion or the load, and the outer handler fails the
                    ' update.
                    Dim xmlOld As String = cmd.ExecuteScalar
                    cmd.Dispose()
                    Dim xDoc7024 As XmlDocument = New XmlDocument
                    ' The xml column comes back as a string, so Load reads it through a
                    ' StringReader and no byte-level encoding detection takes place.
                    xDoc7024.Load(New System.IO.StringReader(xmlOld))
                    AddXMLTag(ver, xDoc7024)
                    cmd = New SqlCommand
                    cmd.CommandText = "UPDATE SETTING SET USERSETTING_XML = @XMLSETTING"
                    cmd.Connection = conn
                    Dim iParam As New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                    iParam.Value = New SqlXml(New XmlTextReader(xDoc7024.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                    cmd.Parameters.Add(iParam)
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    xDoc7024 = Nothing
                    WriteLogServer("SETTING's usersetting_xml: COMPLETE UPDATE")


                    WriteLogServer("USERMASTER's usersetting_xml: START UPDATE")
                    ' Both columns are read into memory once, before any row changes. Each merged
                    ' document is then written back by USERID.
                    Dim dtTable7024 As DataTable = cmdDataTable("SELECT USERSETTING_XML,USERID FROM USERMASTER")
                    ' The Short counter has the same 32,767 bound as the 6.0 loop.
                    For k As Short = 0 To dtTable7024.Rows.Count - 1
                        ' A NULL column becomes an empty string here, which Load rejects, and the
                        ' update fails.
                        xmlOld = dtTable7024.Rows.Item(k)("USERSETTING_XML").ToString
                        xDoc7024 = New XmlDocument
                        xDoc7024.Load(New System.IO.StringReader(xmlOld))
                        ' Each user's document receives the tags of SETTING.USERSETTING_XML,
                        ' refreshed just above, that its root lacks.
                        AddXMLTag(ver, xDoc7024)
                        cmd = New SqlCommand
                        cmd.CommandText = "UPDATE USERMASTER SET USERSETTING_XML = @XMLSETTING WHERE USERID=@USERID"
                        cmd.Connection = conn
                        Dim uParam As New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                        uParam.Value = New SqlXml(New XmlTextReader(xDoc7024.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                        cmd.Parameters.Add(uParam)
                        cmd.Parameters.AddWithValue("@USERID", dtTable7024.Rows.Item(k)("USERID").ToString)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        'add workflow default setting
                        If dtTable7024.Rows.Item(k)("USERID").ToString <> "UR0000" Then
                            cmd = New SqlCommand
                            ' FREQUENCYTIME takes the server's current time at the moment of the
                            ' upgrade. DELEGATEDTO and both delegation dates start as NULL, and
                            ' the other columns get fixed literal values.
                            cmd.CommandText = "INSERT INTO WFUSEROPTIONS(USERID ,FREQUENCYTYPE ,FREQUENCYDAY ,FREQUENCYTIME,NEWTASKTOME,TASKOVERDUETOME,WFASSIGNEDTOMECANCELLED,WFINITIATEDCOMPLETED,WFINITIATEDALLEVENTS,WFMANAGECOMPLETED,WFMANAGEALLEVENTS,DELEGATEDTO,DLGFROMDATE,DLGTODATE,ENABLEREMINDER,REMINDBEFORE,REMINDUNIT)VALUES(@USERID,0,0,GETDATE(),1,1,1,1,0,1,0,NULL,NULL,NULL,1,1,0) "
                            cmd.Connection = conn
                            cmd.Parameters.AddWithValue("@USERID", dtTable7024.Rows.Item(k)("USERID").ToString)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                        End If
                    Next
                    WriteLogServer("USERMASTER's usersetting_xml and Default Workflow Option settings: COMPLETE UPDATE")
                    WriteLogServer("Tables updated successfully. v" & ver)

                ' 7.2.0130 resets the EXTNODENAME server value and merges default tags into
                ' SETTING's client and web documents and into every user's. It then writes the
                ' embedded external-web settings file to SETTING and to every EXTERNALUSER row.
                Case "7.2.0130"
                    ' Deleting first and then inserting leaves exactly one EXTNODENAME row.
                    cmdExecuteNonQuery("DELETE FROM SERVERSETTINGS WHERE TAGNAME='EXTNODENAME'")
                    ' DBO.GETKEYTAG is called inside the INSERT, so this step depends on the
                    ' function script above having created it.
                    cmdExecuteNonQuery("INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL,TAGPARAM,TAGCATEGORY) VALUES('EXTNODENAME',DBO.GETKEYTAG('EXROOTNODE'),NULL,NULL)")

                    WriteLogServer("SETTING's usersetting_xml: START UPDATE")
                    cmd = New SqlCommand
                    cmd.CommandText = "SELECT USERSETTING_XML FROM SETTING"
                    cmd.Connection = conn
                    Dim xmlOld As String = cmd.ExecuteScalar
                    cmd.Dispose()
                    Dim xDoc7202 As XmlDocument = New XmlDocument
                    xDoc7202.Load(New System.IO.StringReader(xmlOld))
                    ' AddXMLTag is given a suffixed key instead of ver: WIN for the client XML
                    ' columns and WEB for the web columns.
                    AddXMLTag("7.2.0130WIN", xDoc7202)
                    ' The merged document replaces USERSETTING_XML in every SETTING row before the
                    ' user loop, which copies it to users who have none.
                    cmd = New SqlCommand
                    cmd.CommandText = "UPDATE SETTING SET USERSETTING_XML = @XMLSETTING"
                    cmd.Connection = conn
                    Dim iParam As New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                    iParam.Value = New SqlXml(New XmlTextReader(xDoc7202.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                    cmd.Parameters.Add(iParam)
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    xDoc7202 = Nothing
                    WriteLogServer("SETTING's usersetting_xml: COMPLETE UPDATE")

                    'UPDATE USER CLIENT XML
                    WriteLogServer("Start Usermaster client XML update for ver: " & ver)
                    ' The table is read once, before any user row changes. The web loop below
                    ' reuses these WEBUSERSETTING values, which the client loop does not touch.
                    Dim dtUsrTable7023 As DataTable = cmdDataTable("SELECT USERSETTING_XML,WEBUSERSETTING,USERID FROM USERMASTER")
                    ' This counter is also a Short, so the same 32,767 bound applies to
                    ' USERMASTER's row count here.
                    For k As Short = 0 To dtUsrTable7023.Rows.Count - 1

                        ' Users with no client settings get the SETTING document. That document
                        ' was tagged above, so AddXMLTag is not applied to it a second time.
                        If IsDBNull(dtUsrTable7023.Rows(k)("USERSETTING_XML")) OrElse dtUsrTable7023.Rows(k)("USERSETTING_XML").ToString = "" Then
                            ' SETTING is re-read for each such user instead of being cached, and
                            ' every one of them gets the same merged text.
                            cmd = New SqlCommand
                            cmd.CommandText = "SELECT USERSETTING_XML FROM SETTING"
                            cmd.Connection = conn
                            xmlOld = cmd.ExecuteScalar
                            cmd.Dispose()
                            xDoc7202 = New XmlDocument
                            xDoc7202.Load(New System.IO.StringReader(xmlOld))
                            cmd = New SqlCommand
                            cmd.CommandText = "UPDATE USERMASTER SET USERSETTING_XML = @XMLSETTING WHERE USERID=@USERID"
                            cmd.Connection = conn
                            ' iParam is the variable declared for the SETTING update above. It is
                            ' reused here with a new SqlParameter on each pass.
                            iParam = New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                            iParam.Value = New SqlXml(New XmlTextReader(xDoc7202.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                            cmd.Parameters.Add(iParam)
                            cmd.Parameters.AddWithValue("@USERID", dtUsrTable7023.Rows(k)("USERID").ToString)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            xDoc7202 = Nothing
                        Else
                            ' A non-empty client document is loaded from its text, merged, and
                            ' written back for this USERID only.
                            xmlOld = dtUsrTable7023.Rows(k)("USERSETTING_XML").ToString
                            xDoc7202 = New XmlDocument
                            xDoc7202.Load(New System.IO.StringReader(xmlOld))
                            ' The merge reads its defaults from SETTING.USERSETTING_XML. The
                            ' 7.2.0130WIN argument appears only in AddXMLTag's log line.
                            AddXMLTag("7.2.0130WIN", xDoc7202)
                            cmd = New SqlCommand
                            cmd.CommandText = "UPDATE USERMASTER SET USERSETTING_XML = @XMLSETTING WHERE USERID=@USERID"
                            cmd.Connection = conn
                            iParam = New SqlParameter("@XMLSETTING", SqlDbType.Xml)
                            iParam.Value = New SqlXml(New XmlTextReader(xDoc7202.InnerXml, XmlNodeType.Document, Nothing) With {.XmlResolver = Nothing})
                            cmd.Parameters.Add(iParam)
                            cmd.Parameters.AddWithValue("@USERID", dtUsrTable7023.Rows(k)("USERID").ToString)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()

                        End If
                    Next
                    WriteLogServer("End Usermaster client XML update for ver: " & ver)
                    WriteLogServer("Start Web XML update for ver: " & ver)
                    ' buffer and memstream are reused, first for SETTING's web document and then
                    ' for each user's web document.
                    Dim buffer As Byte()

                    Dim xDoc As XmlDocument
                    Dim memstream As MemoryStream
                    'UPDATE SETTING WEB XML
                    cmd = New SqlCommand
                    ' ExecuteScalar returns the first row's WEBUSERSETTING. The value is bytes,
                    ' and it is loaded through a MemoryStream below.
                    cmd.CommandText = "SELECT WEBUSERSETTING FROM SETTING"
                    cmd.Connection = conn
                    ' WEBUSERSETTING is stored as bytes rather than as the xml type. A NULL value
                    ' throws here and fails the update.
                    buffer = cmd.ExecuteScalar()
                    cmd.Dispose()
                    xDoc = New XmlDocument
                    memstream = New MemoryStream(buffer)
                    ' Loading from bytes lets XmlDocument detect the encoding from a byte order
                    ' mark or the declaration.
                    xDoc.Load(memstream)
                    memstream.Dispose()
                    ' As AddXMLTag is written, the tags added to this web document are the missing
                    ' direct children of SETTING.USERSETTING_XML, the same source used for the
                    ' client documents above.
                    AddXMLTag("7.2.0130WEB", xDoc)
                    buffer = Nothing

                    memstream = New MemoryStream
                    ' Save writes the encoding named in the document's declaration, or UTF-8 when
                    ' there is none.
                    xDoc.Save(memstream)
                    ' ToArray returns only the bytes written, not the stream's spare capacity, so
                    ' the stored blob ends exactly where the saved document ends.
                    buffer = memstream.ToArray()

                    cmd = New SqlCommand
                    ' Every SETTING row receives this blob, so the user loop below copies one and
                    ' the same default to users who have none.
                    cmd.CommandText = "UPDATE SETTING SET WEBUSERSETTING=@XMLSETTING"
                    cmd.Connection = conn
                    ' The parameter size is set to the exact byte count.
                    cmd.Parameters.Add("@XMLSETTING", SqlDbType.VarBinary, buffer.Length).Value = buffer
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    buffer = Nothing

                    'UPDATE USERMASTER WEB XML
                    For k As Integer = 0 To dtUsrTable7023.Rows.Count - 1
                        ' Empty or NULL web settings are replaced by the SETTING blob updated just
                        ' above.
                        If IsDBNull(dtUsrTable7023.Rows(k)("WEBUSERSETTING")) OrElse DirectCast(dtUsrTable7023.Rows(k)("WEBUSERSETTING"), Byte()).Length = 0 Then
                            ' The SELECT in the SET clause is a scalar subquery. If SETTING holds
                            ' more than one row, SQL Server raises an error and the version fails.
                            cmd = New SqlCommand
                            cmd.CommandText = "UPDATE USERMASTER SET WEBUSERSETTING=(SELECT WEBUSERSETTING FROM SETTING) WHERE USERID=@USERID"
                            cmd.Connection = conn
                            cmd.Parameters.AddWithValue("@USERID", dtUsrTable7023.Rows(k)("USERID"))
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            Continue For
                        End If

                        buffer = dtUsrTable7023.Rows(k)("WEBUSERSETTING")
                        xDoc7202 = New XmlDocument
                        memstream = New MemoryStream(buffer)
                        xDoc7202.Load(memstream)
                        memstream.Dispose()

                        AddXMLTag("7.2.0130WEB", xDoc7202)
                        buffer = Nothing

                        memstream = New MemoryStream
                        xDoc7202.Save(memstream)
                        buffer = memstream.ToArray()

                        cmd = New SqlCommand
                        cmd.CommandText = "UPDATE USERMASTER SET WEBUSERSETTING=@XMLSETTING WHERE USERID=@USERID"
                        cmd.Connection = conn
                        cmd.Parameters.Add("@XMLSETTING", SqlDbType.VarBinary, buffer.Length).Value = buffer
                        ' USERID goes in as the DataTable's Object value, so its SQL type follows
                        ' the column's .NET type.
                        cmd.Parameters.AddWithValue("@USERID", dtUsrTable7023.Rows(k)("USERID"))
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        buffer = Nothing
                    Next
                    dtUsrTable7023.Dispose()
                    WriteLogServer("End Web XML update for ver: " & ver)

                    WriteLogServer("Start External Web XML update for ver: " & ver)
                    ' The external-web file uses the same XML folder as 6.0, which is created here
                    ' if it is missing.
                    If Not Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML") Then
                        Directory.CreateDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML")
                    End If
                    If System.IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\EvlaVia_Ext720130.xml") Then
                        System.IO.File.Delete(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\EvlaVia_Ext720130.xml")
                    End If

                    Dim iSize As Integer = 4096
                    Dim fStream As New System.IO.FileStream(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\EvlaVia_Ext720130.xml", IO.FileMode.Create)
                    ' A missing resource gives Nothing, and the Read below then throws into the
                    ' outer handler.
                    Dim _SearchWebXML As Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(mainMod), "EvlaVia_Ext720130.xml")
                    Dim arrBytes(iSize - 1) As Byte
                    ' This is the same 4,096-byte copy as in 6.0. A 5,000-byte resource is written
                    ' as 4,096 bytes and then 904, because each Write uses the count that Read
                    ' returned.
                    Dim iLen As Integer = _SearchWebXML.Read(arrBytes, 0, iSize)
                    Do While iLen > 0
                        fStream.Write(arrBytes, 0, iLen)
                        iLen = _SearchWebXML.Read(arrBytes, 0, iSize)
                    Loop
                    _SearchWebXML.Close()
                    fStream.Close()
                    ' The file just written is read back whole, so arrBytes holds exactly the
                    ' resource's bytes, and its length sets the size of the VarBinary parameter
                    ' below.
                    arrBytes = System.IO.File.ReadAllBytes(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\XML\EvlaVia_Ext720130.xml")

                    System.Windows.Forms.Application.DoEvents()

                    cmd = New SqlCommand
                    cmd.CommandText = "UPDATE SETTING SET EXTWEBUSERSETTING = @XMLSETTING"
                    cmd.Connection = conn
                    cmd.Parameters.Add("@XMLSETTING", SqlDbType.VarBinary, arrBytes.Length).Value = arrBytes
                    cmd.ExecuteNonQuery()
                    ' Setting the local to Nothing does not clear the parameter. Its Value still
                    ' refers to the same array, and the EXTERNALUSER update below sends those
                    ' bytes.
                    arrBytes = Nothing

                    ' Uses the same command and @XMLSETTING value, so every EXTERNALUSER row gets
                    ' the bytes written to SETTING.
                    cmd.CommandText = "UPDATE EXTERNALUSER SET EXTWEBUSERSETTING = @XMLSETTING"
                    cmd.ExecuteNonQuery()

                    cmd.Dispose()
                    WriteLogServer("SETTING's EXTWEBUSERSETTING updated successfully")
                    WriteLogServer("End External Web XML update for ver: " & ver)

                    WriteLogServer("XML updated successfully for ver: " & ver)

                ' 8.0 merges default tags into the client and web user documents, then rewrites
                ' the workflow copy, move and link location columns through DBO.NAMEPATH.
                Case "8.0"
                    ' From 8.0 on, the XML updates are handled by helpers that take ver.
                    UpdateClientUserXML_AfterVer6(ver)
                    ' Both helpers go through UpdateXmlColumn. It skips NULL values, decodes byte
                    ' values as UTF-8, merges with AddXMLTag and writes each document back in the
                    ' form it was read, stopping at the first row that fails. The wrappers are
                    ' Subs that drop its Boolean, so such a failure is only logged and 8.0 still
                    ' goes on to the commit.
                    UpdateWebUserXML_AfterVer6(ver)
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    ' Each location column is replaced by DBO.NAMEPATH(value,'X'), and a result of
                    ' 'FALSE' is stored as NULL instead. NAMEPATH is called twice per column: once
                    ' for the test and once for the value.
                    cmd.CommandText = "UPDATE WFMASTER SET TRANSCOPYLOC=CASE DBO.NAMEPATH(TRANSCOPYLOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(TRANSCOPYLOC,'X') END,TRANSMOVELOC=CASE DBO.NAMEPATH(TRANSMOVELOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(TRANSMOVELOC,'X') END, TRANSLINKLOC=CASE DBO.NAMEPATH(TRANSLINKLOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(TRANSLINKLOC,'X') END, CTRANSCOPYLOC=CASE DBO.NAMEPATH(CTRANSCOPYLOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(CTRANSCOPYLOC,'X') END, CTRANSMOVELOC=CASE DBO.NAMEPATH(CTRANSMOVELOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(CTRANSMOVELOC,'X') END, CTRANSLINKLOC=CASE DBO.NAMEPATH(CTRANSLINKLOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(CTRANSLINKLOC,'X') END"
                    ' WFMASTER has six location columns, the three with a C prefix alongside the
                    ' three plain ones. All six are converted in one statement, so they change
                    ' together or not at all.
                    cmd.ExecuteNonQuery()
                    ' WFSTEPTRANSITIONS has only the three plain location columns in this
                    ' statement.
                    cmd.CommandText = "UPDATE WFSTEPTRANSITIONS SET TRANSCOPYLOC=CASE DBO.NAMEPATH(TRANSCOPYLOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(TRANSCOPYLOC,'X') END,TRANSMOVELOC=CASE DBO.NAMEPATH(TRANSMOVELOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(TRANSMOVELOC,'X') END, TRANSLINKLOC=CASE DBO.NAMEPATH(TRANSLINKLOC,'X') WHEN 'FALSE' THEN NULL ELSE DBO.NAMEPATH(TRANSLINKLOC,'X') END"
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                ' 8.2.1030 repeats the client and web merges and adds the external users'
                ' EXTWEBUSERSETTING column. As in 8.0, a failure inside these helpers is only
                ' logged.
                Case "8.2.1030"
                    UpdateClientUserXML_AfterVer6(ver)
                    UpdateWebUserXML_AfterVer6(ver)
                    UpdateExternalWebUserXML_AfterVer6(ver)
                ' 9.0 merges only the client settings documents.
                Case "9.0"
                    UpdateClientUserXML_AfterVer6(ver)
                ' 10.0 merges the client documents and adds every user whose READONLYUSER is 0 to
                ' GR0000. It copies the directory settings from the registry into ADSETTINGS, and
                ' moves the old share links into the new link store before dropping SHARELINK.
                Case "10.0"
                    UpdateClientUserXML_AfterVer6(ver)
                    WriteLogServer("START: assign Everyone group to all existing users in Usergroup table. Exclude: ReadonlyUsers")

                    ' Read-only users are left out. IF NOT EXISTS keeps a rerun from adding the
                    ' GR0000 membership twice.
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER WHERE READONLYUSER=0")
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        cmd = New SqlCommand
                        cmd.Connection = conn
                        ' The existence check and the INSERT run in one batch, so a user who is
                        ' already in GR0000 is left as they are.
                        cmd.CommandText = "IF NOT EXISTS (SELECT * FROM USERGROUP WHERE USERID=@USERID AND GROUPID='GR0000' ) INSERT INTO USERGROUP (USERID,GROUPID) VALUES (@USERID,'GR0000')"
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)(0).ToString)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                    Next

                    WriteLogServer("END: assign Everyone group to all existing users in Usergroup table")
                    'ALTERING TABLE AD SETTING
                    Dim strDomain As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADDomain")
                    Dim strServer As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADServer")
                    Dim strPort As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADPort")
                    Dim strAdmin As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADuser")
                    ' A missing ADEnabled value reads as False.
                    Dim bEnabled As Boolean = Convert.ToBoolean(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADEnabled"))
                    Dim strPassword As String = Nothing
                    ' VB treats Nothing as equal to "", so a missing or empty ADpwd leaves
                    ' strPassword as Nothing, which is stored as "" below.
                    If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADpwd") <> "" Then
                        ' ADpwd is copied exactly as the registry holds it, with no conversion
                        ' here.
                        strPassword = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("ADpwd")
                    Else
                        strPassword = Nothing
                    End If
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    ' Deleting first and then inserting leaves a single ADSETTINGS row.
                    cmd.CommandText = "DELETE FROM [ADSETTINGS]"
                    cmd.ExecuteNonQuery()
                    ' ADENABLED is spliced into the SQL text as the literal 1 or 0 taken from
                    ' bEnabled. The other five values go in as parameters.
                    cmd.CommandText = "INSERT INTO [ADSETTINGS]([ADENABLED] ,[ADDOMAIN],[ADSERVER],[ADPORT]  ,[ADUSER] ,[ADPASSWORD]) " &
                    "VALUES  (" & IIf(bEnabled = True, 1, 0) & ",@ADDOMAIN,@ADSERVER,@ADPORT,@ADUSER,@ADPASSWORD)"
                    ' If(value, "") replaces Nothing with an empty string, so a missing registry
                    ' value is stored as '' rather than NULL.
                    cmd.Parameters.AddWithValue("@ADDOMAIN", If(strDomain, ""))
                    cmd.Parameters.AddWithValue("@ADSERVER", If(strServer, ""))
                    cmd.Parameters.AddWithValue("@ADPORT", If(strPort, ""))
                    cmd.Parameters.AddWithValue("@ADUSER", If(strAdmin, ""))
                    cmd.Parameters.AddWithValue("@ADPASSWORD", If(strPassword, ""))
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    WriteLogServer("GET ADSETTING REGISTRY VALUE TO UPDATE ADSETTINGS OF EXISTING USER")

                    WriteLogServer("START: Move Old Sharelink to new public share link.")
                    Dim obj As MelranexSharedLink.ShareLink
                    ' Each old SHARELINK row becomes a ShareLink saved through SaveSharedLink. The
                    ' table is dropped only after all rows have been saved. SETPWD must not be
                    ' NULL, because Convert.ToBoolean throws on DBNull.
                    Dim dtlink As DataTable = cmdDataTable("SELECT TOKENID,FFID,USERID,SETPWD,PWD,EXPIREDT FROM SHARELINK")
                    ' One ShareLink is built and saved for each SHARELINK row. A failure in
                    ' SaveSharedLink throws into the outer handler, so the old table is never
                    ' dropped on that path.
                    For ka As Short = 0 To dtlink.Rows.Count - 1
                        obj = New MelranexSharedLink.ShareLink
                        ' TOKENID and USERID are carried over as text, so a migrated link keeps
                        ' its old token.
                        obj.TOKENID = dtlink.Rows(ka)("TOKENID").ToString
                        obj.USERID = dtlink.Rows(ka)("USERID").ToString
                        ' The new link requires no recipient and keeps downloads enabled, because
                        ' the old table holds neither setting.
                        obj.REQUIRERECIPIENT = False
                        obj.REQUIREPASSWORD = Convert.ToBoolean(dtlink.Rows(ka)("SETPWD"))
                        If Convert.ToBoolean(dtlink.Rows(ka)("SETPWD")) Then
                            ' The password text is carried over unchanged, and only when SETPWD is
                            ' set.
                            obj.PASSWORD = dtlink.Rows(ka)("PWD").ToString
                        Else
                            obj.PASSWORD = String.Empty
                        End If
                        obj.DISABLEDOWNLOAD = False
                        ' A NULL EXPIREDT means the link does not expire. Any other value turns
                        ' EXPIRY on, and the old date is kept exactly as it was.
                        If IsDBNull(dtlink.Rows(ka)("EXPIREDT")) Then
                            obj.EXPIRY = False
                            obj.EXPIRYDATE = Nothing
                        Else
                            obj.EXPIRY = True
                            obj.EXPIRYDATE = dtlink.Rows(ka)("EXPIREDT")
                        End If

                        obj.RECIPIENTS = Nothing
                        obj.SUBJECT = ""
                        obj.COMMENTS = ""
                        ' The creation date is the day of the upgrade, not the old link's date.
                        obj.CREATIONDATE = Now.Date

                        ' The old FFID becomes the link's DOCUMENTID.
                        obj.DOCUMENTID = dtlink.Rows(ka)("FFID").ToString
                        ' SaveSharedLink in this module calls the object's own SaveSharedLink with
                        ' SharedSaveMode.Insert, so every row is inserted and never updated.
                        SaveSharedLink(obj)
                        ' The object is disposed after saving, and a new one is built for the next
                        ' row.
                        obj.Dispose()
                    Next
                    dtlink.Dispose()
                    WriteLogServer("END: Move Old Sharelink to new public share link")

                    ' The guard lets a rerun pass when SHARELINK has already been dropped.
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.tables WHERE Name = N'SHARELINK') DROP TABLE SHARELINK")
                    WriteLogServer("Drop table SHARELINK")

                ' 10.7 moves the XML settings into USER_SETTINGS rows. It empties that table,
                ' fills it from the three XML columns, removes the SMTP subkeys from the registry,
                ' drops the XML columns, and converts stored workflow location paths into IDs.
                Case "10.7"

                    'Removing all existing settings from user_setting  table
                    cmdExecuteNonQuery("DELETE FROM USER_SETTINGS")
                    WriteLogServer("Start AddDefaultUserSettings:")
                    AddDefaultUserSettings("UR0000", SettingFor.All)
                    WriteLogServer("Completed AddDefaultUserSettings:")

                    ' The Move calls read the old XML columns, so they must run before those
                    ' columns are dropped further down.
                    WriteLogServer("MoveClientUserXMLtoDB: Start moving Usermaster client XML")
                    ' MoveClientUserXMLtoDB, as written in the module, skips UR0000 and inserts
                    ' one row per direct child of each user's document: the tag name becomes
                    ' TAGCODE and getXml's text becomes CURRENTVALUE. For
                    ' <Root><A>1</A><B/></Root> a user gets the rows (A, '1') and (B, ''), and
                    ' DEFAULTVALUE is not set by that INSERT. Because getXml reads the first
                    ' element of a name, two tags with the same name both get the first one's
                    ' text.
                    MoveClientUserXMLtoDB()
                    WriteLogServer("MoveClientUserXMLtoDB: completed moving Usermaster client XML")

                    WriteLogServer("MoveWebUserXMLtoDB: Start moving Usermaster Web XML")
                    MoveWebUserXMLtoDB()
                    WriteLogServer("MoveWebUserXMLtoDB: completed moving Usermaster Web XML")

                    WriteLogServer("MoveExtUserXMLtoDB: Start moving External user XML")
                    MoveExtUserXMLtoDB()
                    WriteLogServer("MoveExtUserXMLtoDB: completed moving External user XML")
                    WriteLogServer("start removing registry for SMTP settings")
                    ' The key is opened writable. The False argument means a missing subkey is not
                    ' an error, so a rerun passes.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("EMAILCHECKFREQ", False)
                    ' Each call reopens the Server key for writing. Registry names are
                    ' case-insensitive, so SERVER is the same key that is read elsewhere as
                    ' Server. Writing under HKLM needs administrative rights, and a denied open
                    ' throws into the outer handler. DeleteSubKey also throws if the named subkey
                    ' has child keys of its own.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPChanged", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPHOST", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPPORTNO", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPUSERNAME", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPPWD", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPENABLEDSSL", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPSENDEREMAIL", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPSENDERNAME", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("SMTPEMAILTO", False)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER", True).DeleteSubKey("ENABLEEMAILALERT", False)
                    WriteLogServer("End removing registry for SMTP settings")


                    WriteLogServer("start dropping old xml column from Setting")
                    ' The SETTING columns are dropped only after all three Move calls have read
                    ' them, and each drop is guarded by IF EXISTS.
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME='WEBUSERSETTING' AND object_id=OBJECT_id(N'[dbo].[SETTING]')) ALTER TABLE [dbo].SETTING DROP COLUMN WEBUSERSETTING")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME='USERSETTING_XML' AND object_id=OBJECT_id(N'[dbo].[SETTING]')) ALTER TABLE [dbo].SETTING DROP COLUMN USERSETTING_XML")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME='EXTWEBUSERSETTING' AND object_id=OBJECT_id(N'[dbo].[SETTING]')) ALTER TABLE [dbo].SETTING DROP COLUMN EXTWEBUSERSETTING")
                    WriteLogServer("End dropping old xml column from Setting")

                    WriteLogServer("start dropping old xml column from Usermaster")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME='WEBUSERSETTING' AND object_id=OBJECT_id(N'[dbo].[USERMASTER]')) ALTER TABLE [dbo].USERMASTER DROP COLUMN WEBUSERSETTING")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME='USERSETTING_XML' AND object_id=OBJECT_id(N'[dbo].[USERMASTER]')) ALTER TABLE [dbo].USERMASTER DROP COLUMN USERSETTING_XML")
                    WriteLogServer("End dropping old xml column from Usermaster")

                    WriteLogServer("start dropping old xml column from ExternalUser")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME='EXTWEBUSERSETTING' AND object_id=OBJECT_id(N'[dbo].[EXTERNALUSER]')) ALTER TABLE [dbo].EXTERNALUSER DROP COLUMN EXTWEBUSERSETTING")
                    WriteLogServer("End dropping old xml column from ExternalUser")


                    WriteLogServer("Start update copy/move/link fields")
                    ' Stored location paths are turned into IDs. A value containing ♠ keeps its
                    ' tail. For "Inbox♠2", CHARINDEX is 6, so the head "Inbox" (characters 1 to 5)
                    ' goes through GETID_BYNAMEPATH and the tail from character 7, "2", is
                    ' appended after a new ♠. A head that does not resolve becomes 'FD00000000'. A
                    ' value without ♠ is replaced whole by whatever GETID_BYNAMEPATH returns,
                    ' including NULL, with no fallback.
                    cmdExecuteNonQuery("UPDATE WFMASTER SET TRANSCOPYLOC=CASE WHEN CHARINDEX(N'♠',TRANSCOPYLOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(TRANSCOPYLOC,1,CHARINDEX(N'♠',TRANSCOPYLOC)-1)),'FD00000000') + N'♠' + SUBSTRING(TRANSCOPYLOC,CHARINDEX(N'♠',TRANSCOPYLOC)+1,LEN(TRANSCOPYLOC)) ELSE dbo.GETID_BYNAMEPATH(TRANSCOPYLOC) END")
                    ' Each column is converted by its own UPDATE. If a later one fails, the
                    ' columns before it have already changed on conn, and the version still fails
                    ' before the commit.
                    cmdExecuteNonQuery("UPDATE WFMASTER SET TRANSMOVELOC=CASE WHEN CHARINDEX(N'♠',TRANSMOVELOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(TRANSMOVELOC,1,CHARINDEX(N'♠',TRANSMOVELOC)-1)),'FD00000000') + N'♠' + SUBSTRING(TRANSMOVELOC,CHARINDEX(N'♠',TRANSMOVELOC)+1,LEN(TRANSMOVELOC)) ELSE dbo.GETID_BYNAMEPATH(TRANSMOVELOC) END")
                    cmdExecuteNonQuery("UPDATE WFMASTER SET TRANSLINKLOC=CASE WHEN CHARINDEX(N'♠',TRANSLINKLOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(TRANSLINKLOC,1,CHARINDEX(N'♠',TRANSLINKLOC)-1)),'FD00000000') + N'♠' + SUBSTRING(TRANSLINKLOC,CHARINDEX(N'♠',TRANSLINKLOC)+1,LEN(TRANSLINKLOC)) ELSE dbo.GETID_BYNAMEPATH(TRANSLINKLOC) END")
                    cmdExecuteNonQuery("UPDATE WFMASTER SET CTRANSCOPYLOC=CASE WHEN CHARINDEX(N'♠',CTRANSCOPYLOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(CTRANSCOPYLOC,1,CHARINDEX(N'♠',CTRANSCOPYLOC)-1)),'FD00000000') + N'♠' + SUBSTRING(CTRANSCOPYLOC,CHARINDEX(N'♠',CTRANSCOPYLOC)+1,LEN(CTRANSCOPYLOC)) ELSE dbo.GETID_BYNAMEPATH(CTRANSCOPYLOC) END")
                    cmdExecuteNonQuery("UPDATE WFMASTER SET CTRANSMOVELOC=CASE WHEN CHARINDEX(N'♠',CTRANSMOVELOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(CTRANSMOVELOC,1,CHARINDEX(N'♠',CTRANSMOVELOC)-1)),'FD00000000') + N'♠' + SUBSTRING(CTRANSMOVELOC,CHARINDEX(N'♠',CTRANSMOVELOC)+1,LEN(CTRANSMOVELOC)) ELSE dbo.GETID_BYNAMEPATH(CTRANSMOVELOC) END")
                    cmdExecuteNonQuery("UPDATE WFMASTER SET CTRANSLINKLOC=CASE WHEN CHARINDEX(N'♠',CTRANSLINKLOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(CTRANSLINKLOC,1,CHARINDEX(N'♠',CTRANSLINKLOC)-1)),'FD00000000') + N'♠' + SUBSTRING(CTRANSLINKLOC,CHARINDEX(N'♠',CTRANSLINKLOC)+1,LEN(CTRANSLINKLOC)) ELSE dbo.GETID_BYNAMEPATH(CTRANSLINKLOC) END")
                    ' WFSTEPTRANSITIONS gets the same transformation, on its three plain location
                    ' columns only.
                    cmdExecuteNonQuery("UPDATE WFSTEPTRANSITIONS SET TRANSCOPYLOC=CASE WHEN CHARINDEX(N'♠',TRANSCOPYLOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(TRANSCOPYLOC,1,CHARINDEX(N'♠',TRANSCOPYLOC)-1)),'FD00000000') + N'♠' + SUBSTRING(TRANSCOPYLOC,CHARINDEX(N'♠',TRANSCOPYLOC)+1,LEN(TRANSCOPYLOC)) ELSE dbo.GETID_BYNAMEPATH(TRANSCOPYLOC) END")
                    cmdExecuteNonQuery("UPDATE WFSTEPTRANSITIONS SET TRANSMOVELOC=CASE WHEN CHARINDEX(N'♠',TRANSMOVELOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(TRANSMOVELOC,1,CHARINDEX(N'♠',TRANSMOVELOC)-1)),'FD00000000') + N'♠' + SUBSTRING(TRANSMOVELOC,CHARINDEX(N'♠',TRANSMOVELOC)+1,LEN(TRANSMOVELOC)) ELSE dbo.GETID_BYNAMEPATH(TRANSMOVELOC) END")
                    cmdExecuteNonQuery("UPDATE WFSTEPTRANSITIONS SET TRANSLINKLOC=CASE WHEN CHARINDEX(N'♠',TRANSLINKLOC)>0 THEN  ISNULL(dbo.GETID_BYNAMEPATH(SUBSTRING(TRANSLINKLOC,1,CHARINDEX(N'♠',TRANSLINKLOC)-1)),'FD00000000') + N'♠' + SUBSTRING(TRANSLINKLOC,CHARINDEX(N'♠',TRANSLINKLOC)+1,LEN(TRANSLINKLOC)) ELSE dbo.GETID_BYNAMEPATH(TRANSLINKLOC) END")
                    WriteLogServer("End update copy/move/link fields")

                ' 11.0 has an empty branch, so for this version only the drop, schema and creation
                ' scripts run before the commit.
                Case "11.0"

                ' 11.5 recreates two tags for every internal and external user and renumbers the
                ' ORDERNO of each internal user's EVENTCODE 1 rows in MYWORKSPACEDOCS. It then
                ' resets three web layout settings. After the commit it also moves the
                ' WEBEFORM_UPLOADEDFILES content.
                Case "11.5"
                    WriteLogServer("Usersetting: adding new tagcode and update ORDER in USER_SETTINGS started...[Melranex User]")
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    ' One command serves the whole branch, and its text and parameters are swapped
                    ' before each use.
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    ' The tags are deleted for all users at once and then inserted per user, so a
                    ' rerun does not duplicate them. Rows belonging to users found in neither
                    ' USERMASTER nor EXTERNALUSER lose these tags.
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('WFListingMode','FavoriteToolbar')"
                    cmd.ExecuteNonQuery()
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        ' The command is reused for every user, so the previous @USERID must be
                        ' cleared before the next one is added.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        ' UNION ALL turns the two SELECTs into two inserted rows per user, each
                        ' with the same default and current value.
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'WFListingMode','0','0' UNION ALL " &
                        "SELECT @USERID,'FavoriteToolbar','1','1' "
                        cmd.ExecuteNonQuery()
                        ' Renumbers this user's EVENTCODE=1 rows from 1, counting FD-prefixed and
                        ' FL-prefixed IDs separately. For example, 3 FD rows get 1,2,3 and 2 FL
                        ' rows get 1,2. ORDER BY (SELECT 1) defines no order, so which row
                        ' receives which number is not fixed.
                        cmd.CommandText = "UPDATE T SET ORDERNO = RN FROM (SELECT ORDERNO, ROW_NUMBER() OVER(ORDER BY (SELECT 1)) AS RN  FROM MYWORKSPACEDOCS WHERE EVENTCODE=1 AND SUBSTRING(FFID,1,2)='FD' AND USERID=@USERID ) T"
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "UPDATE T SET ORDERNO = RN FROM (SELECT ORDERNO, ROW_NUMBER() OVER(ORDER BY (SELECT 1)) AS RN  FROM MYWORKSPACEDOCS WHERE EVENTCODE=1 AND SUBSTRING(FFID,1,2)='FL' AND USERID=@USERID ) T"
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: adding new tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting: adding new tagcode started...[External User]")
                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    ' External users get the same two tags but no ORDERNO renumbering.
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'WFListingMode','0','0' UNION ALL " &
                        "SELECT @USERID,'FavoriteToolbar','1','1' "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting: adding new tagcode completed...[External User]")
                    ' Applies to every user's row and replaces current values as well as defaults.
                    cmd.CommandText = "UPDATE USER_SETTINGS SET DEFAULTVALUE='0', CURRENTVALUE='0' WHERE TAGCODE='WebShowDocumentPreview'"
                    ' The @USERID parameter left over from the loop is still attached to cmd, but
                    ' this text does not refer to it.
                    cmd.ExecuteNonQuery()
                    WriteLogServer("Usersetting: Update WebShowDocumentPreview to false for all user")
                    cmd.CommandText = "UPDATE USER_SETTINGS SET DEFAULTVALUE='1', CURRENTVALUE='1' WHERE TAGCODE='WebShowProfilePanel'"
                    cmd.ExecuteNonQuery()
                    WriteLogServer("Usersetting: Update WebShowProfilePanel to true for all user")
                    cmd.CommandText = "UPDATE USER_SETTINGS SET DEFAULTVALUE='280', CURRENTVALUE='280' WHERE TAGCODE='WebProfilePanelWidth'"
                    cmd.ExecuteNonQuery()
                    WriteLogServer("Usersetting: Update WebProfilePanelWidth to 280 for all user")
                ' 12.0 follows the 11.5 pattern with two other tags, including the ORDERNO
                ' renumbering for internal users.
                Case "12.0"
                    WriteLogServer("Usersetting VER12: adding new tagcode and update ORDER in USER_SETTINGS started...[Melranex User]")
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    ' Removing these tags for all users first means the per-user INSERTs below
                    ' leave exactly one row per tag for each listed user.
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('DVRLLinkOptions','SignRequestNotifyUser')"
                    cmd.ExecuteNonQuery()
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'DVRLLinkOptions','TT','TT' UNION ALL " &
                        "SELECT @USERID,'SignRequestNotifyUser','0','0' "
                        cmd.ExecuteNonQuery()
                        ' This is the same renumbering as in 11.5: FD-prefixed and FL-prefixed IDs
                        ' each start again from 1 for every user.
                        cmd.CommandText = "UPDATE T SET ORDERNO = RN FROM (SELECT ORDERNO, ROW_NUMBER() OVER(ORDER BY (SELECT 1)) AS RN  FROM MYWORKSPACEDOCS WHERE EVENTCODE=1 AND SUBSTRING(FFID,1,2)='FD' AND USERID=@USERID ) T"
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "UPDATE T SET ORDERNO = RN FROM (SELECT ORDERNO, ROW_NUMBER() OVER(ORDER BY (SELECT 1)) AS RN  FROM MYWORKSPACEDOCS WHERE EVENTCODE=1 AND SUBSTRING(FFID,1,2)='FL' AND USERID=@USERID ) T"
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: adding new tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting: adding new tagcode started...[External User]")
                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'DVRLLinkOptions','TT','TT' UNION ALL " &
                        "SELECT @USERID,'SignRequestNotifyUser','0','0' "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting VER12: adding new tagcode completed...[External User]")
                ' 13.5 adds the single EnableSearchOptions tag for internal and external users,
                ' with no renumbering.
                Case "13.5"
                    WriteLogServer("Usersetting VER13.5: adding new tagcode and update ORDER in USER_SETTINGS started...[Melranex User]")
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('EnableSearchOptions')"
                    cmd.ExecuteNonQuery()
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'EnableSearchOptions','1','1' "
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: adding new tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting: adding new tagcode started...[External User]")
                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'EnableSearchOptions','1','1' "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting VER13.5: adding new tagcode completed...[External User]")
                ' 14.0 adds three layout tags for internal and external users, with no
                ' renumbering.
                Case "14.0"

                    WriteLogServer("Usersetting VER14.0: adding new tagcode in USER_SETTINGS started...[Melranex User]")
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('ViewerPageLayoutMode','BottomPanelWidthWorkFlow','BottomPanelWidthExplorer')"
                    cmd.ExecuteNonQuery()
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'ViewerPageLayoutMode','1','1' UNION ALL " &
                        "SELECT @USERID,'BottomPanelWidthWorkFlow','214','214' UNION ALL " &
                        "SELECT @USERID,'BottomPanelWidthExplorer','154','154' "
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: adding new tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting: adding new tagcode started...[External User]")
                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'ViewerPageLayoutMode','1','1' UNION ALL " &
                        "SELECT @USERID,'BottomPanelWidthWorkFlow','214','214' UNION ALL " &
                        "SELECT @USERID,'BottomPanelWidthExplorer','154','154' "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting VER14.0: adding new tagcode completed...[External User]")
                ' 15.0 resets ImportWindowSize, recreates three tags and stores a new cabinet
                ' icon. It re-encrypts stored secrets from the old cipher with EncryptString. It
                ' also creates the Archive cabinet and its audit and security templates when they
                ' are absent.
                Case "15.0"
                    WriteLogServer("Usersetting VER15.0: ADDING/UPDATING tagcode in USER_SETTINGS started...[Melranex User]")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    ' Resets every user's ImportWindowSize, including values a user has changed.
                    cmd.CommandText = "UPDATE USER_SETTINGS SET DEFAULTVALUE='785,495,394,128,193,250,0,0|1492,779,162,26,193,380,0,0', CURRENTVALUE='785,495,394,128,193,250,0,0|1492,779,162,26,193,380,0,0' WHERE TAGCODE ='ImportWindowSize'"
                    cmd.ExecuteNonQuery()
                    ' These three tags are removed for everyone before the loops add them back, so
                    ' a rerun leaves one row per user and tag.
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('LastProfileSearched','SaveSentMessagesToDV','LastUsedAutoProfile')"
                    cmd.ExecuteNonQuery()
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        ' LastProfileSearched and LastUsedAutoProfile start with NULL as both
                        ' default and current value.
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'LastProfileSearched',NULL,NULL UNION ALL " &
                        "SELECT @USERID,'SaveSentMessagesToDV','1','1' UNION ALL " &
                        "SELECT @USERID,'LastUsedAutoProfile',NULL,NULL "
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: ADDING/UPDATING tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting VER15.0: ADDING/UPDATING tagcode started...[External User]")

                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                        "SELECT @USERID,'LastProfileSearched',NULL,NULL UNION ALL " &
                        "SELECT @USERID,'SaveSentMessagesToDV','1','1' UNION ALL " &
                        "SELECT @USERID,'LastUsedAutoProfile',NULL,NULL "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting VER15.0: ADDING/UPDATING tagcode completed...[External User]")

                    WriteLogServer("Start: Update Archive Cabinet icon")
                    ' The icon file is read from the application folder; a missing file throws
                    ' into the outer handler. ICONID 74 is also the icon given to the Archive
                    ' cabinet below.
                    Dim FileStream As New System.IO.FileStream(Application.StartupPath & "\DefaultFiles\CABINETICON\Cabinet31_16.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    ' The array is sized from the file's length. A 1,500-byte PNG gives an upper
                    ' bound of 1,499, which means 1,500 elements.
                    Dim icondata() As Byte = New Byte(FileStream.Length - 1) {}
                    FileStream.Position = 0
                    FileStream.Read(icondata, 0, CInt(FileStream.Length))
                    FileStream.Close()
                    FileStream.Dispose()
                    ' cmd is still the command from the settings loops, so its @USERID parameter
                    ' stays attached next to the new @ICO. The text uses only @ICO.
                    cmd.CommandText = "UPDATE ICONMASTER SET ICON = @ICO WHERE ICONID=74"
                    cmd.Connection = conn
                    cmd.Parameters.Add("@ICO", SqlDbType.VarBinary, icondata.Length).Value = icondata
                    cmd.ExecuteNonQuery()
                    icondata = Nothing
                    WriteLogServer("Done: Update Archive Cabinet icon")

                    WriteLogServer("START: Replacing DATABASE Key values")
                    Dim fmtLogMessage As String = "KeyName: {0}"
                    Dim cVal As String
                    Dim cValDecrypted As String
                    Dim cValEncrypted As String
                    WriteLogServer(String.Format(fmtLogMessage, "SERVERSETTINGS-EFORMS"))
                    ' A result of "-1" skips this key.
                    cVal = cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EFORMS'", False)
                    If cVal <> "-1" Then
                        ' Each stored secret is decrypted with OldDecrypt and written back with
                        ' EncryptString. When OldDecrypt returns Nothing, the stored value is left
                        ' unchanged.
                        cValDecrypted = OldDecrypt(cVal)
                        If cValDecrypted IsNot Nothing Then
                            ' Every secret in this branch is passed to EncryptString with one
                            ' argument, except the DSN passwords below, which also pass
                            ' GetCpuid().
                            cValEncrypted = EncryptString(cValDecrypted)
                            ' Each key gets its own command with its text and parameter, and that
                            ' command is disposed right after it runs.
                            cmd = New SqlCommand("UPDATE SERVERSETTINGS SET TAGVAL=@TAGVAL WHERE TAGNAME='EFORMS'", conn)
                            cmd.Parameters.AddWithValue("@TAGVAL", cValEncrypted)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            WriteLogServer("Done...")
                        End If

                    End If

                    WriteLogServer(String.Format(fmtLogMessage, "SERVERSETTINGS-SMTPPWD"))
                    cVal = cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SMTPPWD'", False)
                    If cVal <> "-1" Then
                        cValDecrypted = OldDecrypt(cVal)
                        If cValDecrypted IsNot Nothing Then
                            cValEncrypted = EncryptString(cValDecrypted)
                            cmd = New SqlCommand("UPDATE SERVERSETTINGS SET TAGVAL=@TAGVAL WHERE TAGNAME='SMTPPWD'", conn)
                            cmd.Parameters.AddWithValue("@TAGVAL", cValEncrypted)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            WriteLogServer("Done...")
                        End If

                    End If
                    WriteLogServer(String.Format(fmtLogMessage, "SERVERSETTINGS-APPCLIENTID"))
                    cVal = cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='APPCLIENTID'", False)
                    If cVal <> "-1" Then
                        cValDecrypted = OldDecrypt(cVal)
                        If cValDecrypted IsNot Nothing Then
                            cValEncrypted = EncryptString(cValDecrypted)
                            cmd = New SqlCommand("UPDATE SERVERSETTINGS SET TAGVAL=@TAGVAL WHERE TAGNAME='APPCLIENTID'", conn)
                            cmd.Parameters.AddWithValue("@TAGVAL", cValEncrypted)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            WriteLogServer("Done...")
                        End If

                    End If
                    WriteLogServer(String.Format(fmtLogMessage, "SERVERSETTINGS-APPCLIENTPSWD"))
                    cVal = cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='APPCLIENTPSWD'", False)
                    If cVal <> "-1" Then
                        cValDecrypted = OldDecrypt(cVal)
                        If cValDecrypted IsNot Nothing Then
                            cValEncrypted = EncryptString(cValDecrypted)
                            cmd = New SqlCommand("UPDATE SERVERSETTINGS SET TAGVAL=@TAGVAL WHERE TAGNAME='APPCLIENTPSWD'", conn)
                            cmd.Parameters.AddWithValue("@TAGVAL", cValEncrypted)
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            WriteLogServer("Done...")
                        End If
                    End If

                    Dim dtpswd As DataTable = cmdDataTable("SELECT PASSWORD,DSNNAME FROM DSNCONNECTIONDATA")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "DSNCONNECTIONDATA-" & dtpswd.Rows(i)("DSNNAME")))
                        ' NULL passwords become "" and are skipped. IIf evaluates both branches,
                        ' which has no side effect here because both are plain values.
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWORD")), "", dtpswd.Rows(i)("PASSWORD"))
                        ' A password is re-encrypted only when it is non-empty and OldDecrypt
                        ' returns a value. Otherwise the row keeps its stored text.
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted, GetCpuid())
                                ' The update matches on DSNNAME, so rows that share a name all end
                                ' up with the value written for the last of them in the table.
                                cmd = New SqlCommand("UPDATE DSNCONNECTIONDATA SET PASSWORD = @PASSWORD WHERE DSNNAME=@DSNNAME", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@DSNNAME", dtpswd.Rows(i)("DSNNAME"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    ' Clearing the rows and then reassigning dtpswd lets the same variable hold
                    ' each next table in turn.
                    dtpswd.Rows.Clear()
                    dtpswd = cmdDataTable("SELECT USERPASSWORD,CAPTUREDETAILID FROM EMAILCAPTUREDETAIL")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "EMAILCAPTUREDETAIL-" & dtpswd.Rows(i)("CAPTUREDETAILID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("USERPASSWORD")), "", dtpswd.Rows(i)("USERPASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE EMAILCAPTUREDETAIL SET USERPASSWORD = @PASSWORD WHERE CAPTUREDETAILID=@CAPTUREDETAILID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@CAPTUREDETAILID", dtpswd.Rows(i)("CAPTUREDETAILID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    ' When the 10.0 step has run, ADSETTINGS holds the single row it inserted.
                    dtpswd = cmdDataTable("SELECT ADPASSWORD FROM ADSETTINGS")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "ADSETTINGS-ADPASSWORD"))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("ADPASSWORD")), "", dtpswd.Rows(i)("ADPASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                ' There is no WHERE clause, so every ADSETTINGS row receives the
                                ' value read from the current row.
                                cmd = New SqlCommand("UPDATE ADSETTINGS SET ADPASSWORD = @PASSWORD", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    dtpswd = cmdDataTable("SELECT TOKENID,PASSWORD FROM REQUEST_LINKS")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "REQUEST_LINKS-" & dtpswd.Rows(i)("TOKENID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWORD")), "", dtpswd.Rows(i)("PASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE REQUEST_LINKS SET PASSWORD = @PASSWORD WHERE TOKENID=@TOKENID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@TOKENID", dtpswd.Rows(i)("TOKENID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    dtpswd = cmdDataTable("SELECT TOKENID,PASSWORD FROM SHARE_LINKS")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "SHARE_LINKS-" & dtpswd.Rows(i)("TOKENID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWORD")), "", dtpswd.Rows(i)("PASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE SHARE_LINKS SET PASSWORD = @PASSWORD WHERE TOKENID=@TOKENID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@TOKENID", dtpswd.Rows(i)("TOKENID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    dtpswd = cmdDataTable("SELECT TOKENID,PASSWORD FROM SIGNREQUEST_HISTORY")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "SIGNREQUEST_HISTORY-" & dtpswd.Rows(i)("TOKENID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWORD")), "", dtpswd.Rows(i)("PASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE SIGNREQUEST_HISTORY SET PASSWORD = @PASSWORD WHERE TOKENID=@TOKENID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@TOKENID", dtpswd.Rows(i)("TOKENID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    dtpswd = cmdDataTable("SELECT TOKENID,PASSWORD FROM SIGNREQUEST_MASTER")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "SIGNREQUEST_MASTER-" & dtpswd.Rows(i)("TOKENID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWORD")), "", dtpswd.Rows(i)("PASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE SIGNREQUEST_MASTER SET PASSWORD = @PASSWORD WHERE TOKENID=@TOKENID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@TOKENID", dtpswd.Rows(i)("TOKENID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    dtpswd = cmdDataTable("SELECT TEMPLATEID,PASSWORD FROM SIGNREQUEST_TEMPLATE")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "SIGNREQUEST_TEMPLATE-" & dtpswd.Rows(i)("TEMPLATEID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWORD")), "", dtpswd.Rows(i)("PASSWORD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE SIGNREQUEST_TEMPLATE SET PASSWORD = @PASSWORD WHERE TEMPLATEID=@TEMPLATEID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@TEMPLATEID", dtpswd.Rows(i)("TEMPLATEID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    ' The EXTERNALUSER and USERMASTER password columns are spelled PASSWARD and
                    ' must be written that way in these queries.
                    dtpswd = cmdDataTable("SELECT PASSWARD,USERID FROM EXTERNALUSER")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        WriteLogServer(String.Format(fmtLogMessage, "EXTERNALUSER-" & dtpswd.Rows(i)("USERID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWARD")), "", dtpswd.Rows(i)("PASSWARD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE EXTERNALUSER SET PASSWARD = @PASSWORD WHERE USERID=@USERID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@USERID", dtpswd.Rows(i)("USERID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    dtpswd.Rows.Clear()
                    ' UR0000 is excluded from re-encryption of both the password and the
                    ' two-factor code.
                    dtpswd = cmdDataTable("SELECT PASSWARD,TWOFACODE,USERID FROM USERMASTER WHERE USERID<>'UR0000'")
                    For i As Short = 0 To dtpswd.Rows.Count - 1
                        ' The key name is joined without a separator, so user UR0001 is logged as
                        ' USERMASTER-PASSWORDUR0001.
                        WriteLogServer(String.Format(fmtLogMessage, "USERMASTER-PASSWORD" & dtpswd.Rows(i)("USERID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("PASSWARD")), "", dtpswd.Rows(i)("PASSWARD"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE USERMASTER SET PASSWARD = @PASSWORD WHERE USERID=@USERID", conn)
                                cmd.Parameters.AddWithValue("@PASSWORD", cValEncrypted)
                                cmd.Parameters.AddWithValue("@USERID", dtpswd.Rows(i)("USERID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                        ' The two-factor code is checked and re-encrypted independently of the
                        ' password, so one can change while the other is skipped.
                        WriteLogServer(String.Format(fmtLogMessage, "USERMASTER-TWOFACODE" & dtpswd.Rows(i)("USERID")))
                        cVal = IIf(IsDBNull(dtpswd.Rows(i)("TWOFACODE")), "", dtpswd.Rows(i)("TWOFACODE"))
                        If cVal <> "" Then
                            cValDecrypted = OldDecrypt(cVal)
                            If cValDecrypted IsNot Nothing Then
                                cValEncrypted = EncryptString(cValDecrypted)
                                cmd = New SqlCommand("UPDATE USERMASTER SET TWOFACODE = @TWOFACODE WHERE USERID=@USERID", conn)
                                cmd.Parameters.AddWithValue("@TWOFACODE", cValEncrypted)
                                cmd.Parameters.AddWithValue("@USERID", dtpswd.Rows(i)("USERID"))
                                cmd.ExecuteNonQuery()
                                cmd.Dispose()
                                WriteLogServer("Done...")
                            End If
                        End If
                    Next
                    WriteLogServer("DONE: Replacing DATABASE Key values")
                    ' These lists are parallel and are read by index in storeProcedureNonQuery:
                    ' names without @, values, directions, SQL types and sizes. outValue receives
                    ' the output parameters' values in order.
                    Dim colname As New ArrayList
                    Dim colvalue As New ArrayList
                    Dim colDirection As New ArrayList
                    Dim coldatatype As New ArrayList
                    Dim colSize As New ArrayList
                    Dim outValue As New ArrayList
                    Dim outputID As String

                    'SYSTEM FOLDER CREATION
                    If cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERID='FD99999998'", False) = 0 Then
                        ' The cabinet is created through the NEWFOLDER procedure only when
                        ' FD99999998 does not exist yet, so a rerun skips this block.
                        WriteLogServer("Start creating Archive Cabinet")
                        'Creating System Folder
                        colname.Add("OPERATION") : colvalue.Add("IMPORT") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(10)
                        colname.Add("FOLDER_STATUS") : colvalue.Add("NEWFOLDER") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(10)
                        ' SRCFID is an empty string rather than DBNull, unlike FHEAD and
                        ' SECTIONID.
                        colname.Add("SRCFID") : colvalue.Add("") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        colname.Add("UID") : colvalue.Add("UR0000") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(6)
                        colname.Add("FHEAD") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        colname.Add("FNAME") : colvalue.Add("Archive") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(250)
                        colname.Add("FDESC") : colvalue.Add("Special system cabinet that stores archived documents processed by the Archive Policies.") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(500)
                        colname.Add("SECTIONID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        ' The cabinet's SEID points at SE00000000, which the security step below
                        ' creates when absent. Its ATID is AT00000001, which the Track Movement
                        ' step moves to AT00000000.
                        colname.Add("SEID") : colvalue.Add("SE00000000") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        colname.Add("SEFLAG") : colvalue.Add(False) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("RIGHTVALUE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("USERVALUE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("PFID") : colvalue.Add("PF00000002") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        colname.Add("PROFILEVALUE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("DEFAULTVALUE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("PFFLAG") : colvalue.Add(False) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("ATID") : colvalue.Add("AT00000001") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        colname.Add("ATFLAG") : colvalue.Add(False) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("AUDITVALUE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("PROPERTYVALUES") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("ORDERINDEX") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("PROFILEID") : colvalue.Add("PF0001") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(6)
                        colname.Add("PROPERTYIDS") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("PROPERTYVALS") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(1000)
                        colname.Add("CREATEDDATE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.DateTime) : colSize.Add(8)
                        colname.Add("MODIFIEDDATE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.DateTime) : colSize.Add(8)
                        colname.Add("ACCESSEDDATE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.DateTime) : colSize.Add(8)
                        ' Flag 2 marks the ID that the procedure returns, and the code reads it
                        ' back as outValue(0).
                        colname.Add("FOLDERID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Output) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        ' ICONID points the cabinet at the icon row updated earlier in this
                        ' branch.
                        colname.Add("ICONID") : colvalue.Add(74) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Int) : colSize.Add(2)
                        colname.Add("ALERTFLAG") : colvalue.Add(False) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("ALERTNAME") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(250)
                        colname.Add("ALERTVALUE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("FREQTYPE") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(20)
                        colname.Add("FREQDAY") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(10)
                        colname.Add("FREQTIME") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(10)
                        colname.Add("AUDITINHERIT") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("NOTES") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(1000)
                        colname.Add("COLSHOWTOALL") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("FLAGID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Int) : colSize.Add(4)
                        colname.Add("WFID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        colname.Add("DISPLAYPROFILE") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("STARTFROM") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1)
                        colname.Add("DOCID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(1)
                        colname.Add("USEREMAIL") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(1)


                        ' FOLDERID is the only parameter marked Output, so storeProcedureNonQuery
                        ' adds exactly one value to outValue, and outValue(0) is the new folder's
                        ' ID.
                        storeProcedureNonQuery("NEWFOLDER", colname, colvalue, colDirection, outValue, coldatatype, colSize)
                        ' If NEWFOLDER leaves FOLDERID unset, the value is DBNull, and converting
                        ' it to String throws into the outer handler, which fails the version.
                        outputID = outValue(0)
                        ' The generated ID is renamed to the fixed FD99999998 that the check above
                        ' looks for.
                        cmd = New SqlCommand("UPDATE FOLDERSTRUCTURE SET FOLDERID='FD99999998' WHERE FOLDERID=@ID", conn)
                        cmd.Parameters.AddWithValue("@ID", outputID)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        WriteLogServer("Archive Cabinet created successfully")
                    End If

                    'CREATE TRACK MOVEMENT
                    If cmdExecuteScalar("SELECT COUNT(*) FROM AUDITTEMPLATE WHERE AUDITTEMPID='AT00000000'", False) = 0 Then
                        ' Track Movement is created through NEWAUDITTEMPLATE only when AT00000000
                        ' is absent, and is then given that fixed ID.
                        WriteLogServer("Start creating Track Movement")
                        ' The lists are cleared because they still hold the cabinet's parameters.
                        colname.Clear()
                        colvalue.Clear()
                        colDirection.Clear()
                        coldatatype.Clear()
                        colSize.Clear()
                        outValue.Clear()
                        colname.Add("ANAME") : colvalue.Add("Track Movements") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(250)
                        colname.Add("ADESC") : colvalue.Add("Tracks documents movements and deletes") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(250)
                        colname.Add("USERTEMP") : colvalue.Add(1) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("TEMPLOCK") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("AUDITFLAG") : colvalue.Add("00000010000110111101001000000") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(1000)
                        colname.Add("UID") : colvalue.Add("UR0000") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(6)
                        ' ATTEMPID is the only Output parameter, so outValue(0) below holds the
                        ' template ID.
                        colname.Add("ATTEMPID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Output) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        storeProcedureNonQuery("NEWAUDITTEMPLATE", colname, colvalue, colDirection, outValue, coldatatype, colSize)
                        outputID = outValue(0)
                        ' The new ID is changed in both TEMPLATEMASTER and AUDITTEMPLATE, so both
                        ' tables hold the same AT00000000 ID.
                        cmd = New SqlCommand("UPDATE TEMPLATEMASTER SET TEMPLATEID='AT00000000' WHERE TEMPLATEID=@ID", conn)
                        cmd.Parameters.AddWithValue("@ID", outputID)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        cmd = New SqlCommand("UPDATE AUDITTEMPLATE SET AUDITTEMPID='AT00000000' WHERE AUDITTEMPID=@ID", conn)
                        cmd.Parameters.AddWithValue("@ID", outputID)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        WriteLogServer("Track Movement created successfully")
                        WriteLogServer("Updating Track Movement to default audit")
                        ' Items still on AT00000001 switch to the new template and inherit it.
                        ' 16.0 repeats this update.
                        cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET AUDITID='AT00000000',AUDITINHERIT=1 WHERE AUDITID='AT00000001'")
                        ' CONTAINER rows still on AT00000001 move to the new template the same way
                        ' folders do.
                        cmdExecuteNonQuery("UPDATE CONTAINER SET AUDITID='AT00000000',AUDITINHERIT=1 WHERE AUDITID='AT00000001'")
                    End If
                    'ADD ARCHIVE ACCESS SECURITY
                    If cmdExecuteScalar("SELECT COUNT(*) FROM SECURITYTEMPLATE WHERE SECURITYID='SE00000000'", False) = 0 Then
                        ' The Archive Access template is created only when SE00000000 is missing.
                        ' The cabinet made above already refers to that ID.
                        WriteLogServer("Start creating Archive Access")
                        colname.Clear()
                        colvalue.Clear()
                        colDirection.Clear()
                        coldatatype.Clear()
                        colSize.Clear()
                        outValue.Clear()
                        colname.Add("SNAME") : colvalue.Add("Archive Access") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(250)
                        colname.Add("SDESC") : colvalue.Add("System template to specify access to the Archive area") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.NVarChar) : colSize.Add(250)
                        colname.Add("USERTEMP") : colvalue.Add(1) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("TEMPLOCK") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Bit) : colSize.Add(1)
                        colname.Add("USERFLAG") : colvalue.Add("GR0001") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(15)
                        colname.Add("RIGHTFLAG") : colvalue.Add("YYYYYYYYYYYY") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(15)
                        colname.Add("UID") : colvalue.Add("UR0000") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(6)
                        ' SETEMPID is the only Output parameter, and it is read back as
                        ' outValue(0).
                        colname.Add("SETEMPID") : colvalue.Add(DBNull.Value) : colDirection.Add(ParameterDirection.Output) : coldatatype.Add(SqlDbType.Char) : colSize.Add(10)
                        storeProcedureNonQuery("NEWSECURITYTEMPLATE", colname, colvalue, colDirection, outValue, coldatatype, colSize)
                        outputID = outValue(0)
                        ' Applies the same two-table rename as the audit template, this time to
                        ' SE00000000.
                        cmd = New SqlCommand("UPDATE TEMPLATEMASTER SET TEMPLATEID='SE00000000' WHERE TEMPLATEID=@ID", conn)
                        cmd.Parameters.AddWithValue("@ID", outputID)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        cmd = New SqlCommand("UPDATE SECURITYTEMPLATE SET SECURITYID='SE00000000' WHERE SECURITYID=@ID", conn)
                        cmd.Parameters.AddWithValue("@ID", outputID)
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        WriteLogServer("Archive Access created successfully")
                    End If
                ' 16.0 repeats the Track Movement switch for items still on AT00000001 and adds
                ' back two MYWORKSPACEDOCS entries per internal user through UPDATEFAVORITE. It
                ' also recreates three settings tags for internal and external users.
                Case "16.0"

                    WriteLogServer("Updating Track Movement to default audit")
                    ' Once no row is left on AT00000001, rerunning this UPDATE changes nothing.
                    cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET AUDITID='AT00000000',AUDITINHERIT=1 WHERE AUDITID='AT00000001'")
                    cmdExecuteNonQuery("UPDATE CONTAINER SET AUDITID='AT00000000',AUDITINHERIT=1 WHERE AUDITID='AT00000001'")

                    WriteLogServer("Start: Created/modfied in Favorite...[Melranex User]")
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    ' Entries for both IDs are deleted for every user before being re-added per
                    ' user, so a rerun does not duplicate them.
                    cmd.CommandText = "DELETE FROM MYWORKSPACEDOCS WHERE FFID IN ('MWRAC','MWRAN')"
                    cmd.ExecuteNonQuery()
                    Dim colname As New ArrayList
                    Dim colvalue As New ArrayList
                    Dim colDirection As New ArrayList
                    Dim coldatatype As New ArrayList
                    Dim colSize As New ArrayList
                    Dim outValue As New ArrayList
                    Dim objFav As New MelranexMisc.Favorites
                    For ix As Short = 0 To dtUserList.Rows.Count - 1

                        ' Each UPDATEFAVORITE call passes three input parameters and no Output
                        ' one, so outValue stays empty.
                        colname.Add("INTID") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Int) : colSize.Add(4)
                        colname.Add("FFID") : colvalue.Add("MWRAC") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(10)
                        colname.Add("UID") : colvalue.Add(dtUserList.Rows(ix)("USERID").ToString) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(6)
                        ' The lists are cleared after each call because the next call reuses them.
                        storeProcedureNonQuery("UPDATEFAVORITE", colname, colvalue, colDirection, outValue, coldatatype, colSize)
                        colname.Clear()
                        colvalue.Clear()
                        colDirection.Clear()
                        outValue.Clear()
                        coldatatype.Clear()
                        colSize.Clear()


                        colname.Add("INTID") : colvalue.Add(0) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.Int) : colSize.Add(4)
                        colname.Add("FFID") : colvalue.Add("MWRAN") : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(10)
                        colname.Add("UID") : colvalue.Add(dtUserList.Rows(ix)("USERID").ToString) : colDirection.Add(ParameterDirection.Input) : coldatatype.Add(SqlDbType.VarChar) : colSize.Add(6)
                        storeProcedureNonQuery("UPDATEFAVORITE", colname, colvalue, colDirection, outValue, coldatatype, colSize)
                        colname.Clear()
                        colvalue.Clear()
                        colDirection.Clear()
                        outValue.Clear()
                        coldatatype.Clear()
                        colSize.Clear()

                    Next
                    objFav.Dispose()
                    WriteLogServer("Completed: Created/modfied in Favorite...[Melranex User]")

                    WriteLogServer("Usersetting VER16.0: ADDING/UPDATING tagcode in USER_SETTINGS started...[Melranex User]")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('EnableSpellCheck','BottomPanelExplorerPinned','DisplayCheckoutDialog')"
                    cmd.ExecuteNonQuery()
                    ' The user list read for the workspace-entry loop above is reused here.
                    For ix As Short = 0 To dtUserList.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                                    "SELECT @USERID,'EnableSpellCheck','1','1' UNION ALL " &
                                    "SELECT @USERID,'BottomPanelExplorerPinned','0','0' UNION ALL " &
                                    "SELECT @USERID,'DisplayCheckoutDialog','0','0' "
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: ADDING/UPDATING tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting VER16.0: ADDING/UPDATING tagcode started...[External User]")
                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                                    "SELECT @USERID,'EnableSpellCheck','1','1' UNION ALL " &
                                    "SELECT @USERID,'BottomPanelExplorerPinned','0','0' UNION ALL " &
                                    "SELECT @USERID,'DisplayCheckoutDialog','0','0' "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting VER16.0: ADDING/UPDATING tagcode completed...[External User]")

                ' 17.0 recreates four settings tags for internal and external users. It is the
                ' last branch of this Select Case.
                Case "17.0"

                    WriteLogServer("Usersetting VER17.0: ADDING/UPDATING tagcode in USER_SETTINGS started...[Melranex User]")
                    Dim dtUserList As DataTable = cmdDataTable("SELECT USERID FROM USERMASTER")
                    cmd = New SqlCommand
                    cmd.Connection = conn
                    cmd.CommandText = "DELETE FROM USER_SETTINGS WHERE TAGCODE IN ('DefaultSortColumn','LeftPanelDockMode','OpenVaultLocationSize','EnableAutoGridRefresh')"
                    cmd.ExecuteNonQuery()
                    For ix As Short = 0 To dtUserList.Rows.Count - 1

                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtUserList.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                                            "SELECT @USERID,'DefaultSortColumn','0','0' UNION ALL " &
                                            "SELECT @USERID,'LeftPanelDockMode','0','0' UNION ALL " &
                                            "SELECT @USERID,'OpenVaultLocationSize','912,873,490,67,0','912,873,490,67,0' UNION ALL " &
                                            "SELECT @USERID,'EnableAutoGridRefresh','3','3' "
                        cmd.ExecuteNonQuery()
                    Next
                    WriteLogServer("Usersetting: ADDING/UPDATING tagcode completed...[Melranex User]")

                    WriteLogServer("Usersetting VER17.0: ADDING/UPDATING tagcode started...[External User]")
                    Dim dtExtUser As DataTable = cmdDataTable("SELECT USERID FROM EXTERNALUSER")
                    For ix As Short = 0 To dtExtUser.Rows.Count - 1
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@USERID", dtExtUser.Rows(ix)("USERID").ToString)
                        cmd.CommandText = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) " &
                                            "SELECT @USERID,'DefaultSortColumn','0','0' UNION ALL " &
                                            "SELECT @USERID,'LeftPanelDockMode','0','0' UNION ALL " &
                                            "SELECT @USERID,'OpenVaultLocationSize','912,873,490,67,0','912,873,490,67,0' UNION ALL " &
                                            "SELECT @USERID,'EnableAutoGridRefresh','3','3' "
                        cmd.ExecuteNonQuery()
                    Next
                    dtExtUser.Dispose()
                    dtUserList.Dispose()
                    WriteLogServer("Usersetting VER17.0: ADDING/UPDATING tagcode completed...[External User]")

            End Select

            ' Every Return False above leaves before this commit. The steps after it run once the
            ' work is already committed, so their failures are only logged and the function still
            ' returns True.
            sqlServer.ConnectionContext.CommitTransaction()
            WriteLogServer("Commit Transaction")

            ' These column moves run after the commit. A failure is logged and the update still
            ' returns True.
            If ver = "10.0" Then
                ' The 10.0 thumbnail moves run on conn after the commit. Each table has its own
                ' Try, so a failure on CONTAINER does not stop the FILEVERSION move.
                Try
                    WriteLogServer("Now transfering thumbnail in container table")
                    ' The old column is copied into the new one before it is dropped.
                    cmdExecuteNonQuery("UPDATE CONTAINER SET THUMBNAIL=THUMBNAILOLD")
                    WriteLogServer("Now dropping old thumbnail column")
                    ' The drop is guarded by IF EXISTS, so it does not throw when the column is
                    ' already gone.
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME = N'THUMBNAILOLD' AND object_id= OBJECT_ID(N'[dbo].[CONTAINER]')) ALTER TABLE CONTAINER DROP COLUMN THUMBNAILOLD")
                Catch ex As Exception
                    WriteLogServer("Unable to drop THUMBNAILOLD column from CONTAINER table: " & ex.ToString)
                End Try


                Try
                    WriteLogServer("Now transfering thumbnail in version table")
                    cmdExecuteNonQuery("UPDATE FILEVERSION SET THUMBNAIL=THUMBNAILVEROLD")
                    WriteLogServer("Now dropping old thumbnail column in version table")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME = N'THUMBNAILVEROLD' AND object_id= OBJECT_ID(N'[dbo].[FILEVERSION]')) ALTER TABLE FILEVERSION DROP COLUMN THUMBNAILVEROLD")
                Catch ex As Exception
                    WriteLogServer("Unable to drop THUMBNAILVEROLD column from FILEVERSION table: " & ex.ToString)
                End Try
            End If
            If ver = "11.5" Then
                Try
                    WriteLogServer("Now transfering FILECONTENT in [WEBEFORM_UPLOADEDFILES] table")
                    ' The old content is copied into the new column before it is dropped. A
                    ' failure is only logged, because this runs after the commit.
                    cmdExecuteNonQuery("UPDATE WEBEFORM_UPLOADEDFILES SET FILECONTENT=FILECONTENTOLD")
                    WriteLogServer("Now dropping old FILECONTENT column")
                    cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.columns WHERE NAME = N'FILECONTENTOLD' AND object_id= OBJECT_ID(N'[dbo].[WEBEFORM_UPLOADEDFILES]')) ALTER TABLE WEBEFORM_UPLOADEDFILES DROP COLUMN FILECONTENTOLD")
                Catch ex As Exception
                    WriteLogServer("Unable to drop FILECONTENTOLD column from WEBEFORM_UPLOADEDFILES table: " & ex.ToString)
                End Try
            End If
            If ver = "6.0" Then
                ' Full-text search is reloaded only for 6.0, and only after the commit.
                ReloadFulltextSearch()
            End If
            WriteLogServer("Update script ran successfully")
            ' True is returned whenever the commit succeeded, whatever happened in the post-commit
            ' moves above.
            Return True

        Catch ex As Exception
            ' Any exception that no inner handler caught ends here, including one from a Case
            ' branch or from the commit itself, so nothing of this version is committed on this
            ' path.
            WriteLogServer(ex.ToString)
            ' When show_error is set, the error is also shown in a message box.
            If show_error = True Then MessageBox.Show(ex.ToString)
            WriteLogServer("Update script failed")
            Return False
        End Try
    End Function

End Module
