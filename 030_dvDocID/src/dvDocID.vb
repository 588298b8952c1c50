' Provides a token editor for composing a document ID format from cabinet name, parent folder,
' first-level folder, a per-cabinet counter, a global counter and static text. Each token in the
' DevExpress token edit has a numeric ID taken from icntr. A row in dtdocid holds that same ID
' with its display text, parameter and type code, and the edit value lists the IDs joined by ♠.
' filldvDocID parses a saved format into rows and generatetokens turns those rows into tokens.
' Menu, keyboard and context-menu handlers then add, edit or remove tokens in both places, and
' DocID writes the rows back out as a marker string.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports System.ComponentModel
Imports DBOperation
Imports System.Windows.Forms
Imports GalbeRio.ModMain
Public Class dvDocID
    ''' <summary>
    ''' Set through EditNewMode; when True, filldvDocID and generatetokens return at once and edits
    ''' to a NUM token's value are not applied.
    ''' </summary>
    Private blnnewedit As Boolean
    ''' <summary>
    ''' One row per token: ID, TOKEN (display text), PARAMETERS (counter value or static text) and
    ''' TYPE (CAB, PFD, FLF, NUM, GNM or STR); the columns are added without a type, so every value
    ''' is held as a string.
    ''' </summary>
    Public dtdocid As New DataTable
    ''' <summary>
    ''' Counter start returned by StartingAt; set from the NUM row by GetDoc_ID and from the
    ''' database by GETGLOBAL_LOCALCOUNTER when it is given a key other than FD99999999.
    ''' </summary>
    Dim STARTINGPOS As String
    ''' <summary>
    ''' Scratch value for the token being added, passed on as the row's PARAMETERS.
    ''' </summary>
    Dim parameters As String = ""
    ''' <summary>
    ''' Source of token IDs: raised before each new token and moved to the last loaded ID by
    ''' generatetokens, so IDs in the control stay distinct; ClearAll does not reset it.
    ''' </summary>
    Dim icntr As Integer = 0
    Dim strcabinet As String = ""
    ''' <summary>
    ''' ID of the last clicked token, set by the TokenClick handler and read by the Delete and Edit
    ''' menu items and by PopupMenu2_BeforePopup.
    ''' </summary>
    Dim focusedtokenvalue As String
    Private _ConString As String = ""
    ''' <summary>
    ''' Created on first use once ConString is non-empty, and released by closeConnection.
    ''' </summary>
    Dim ObjDB As DBOperation.clsSQLDBOperation
    ''' <summary>
    ''' True when the database returned a global counter row, which lets popGlobalCntr reuse the
    ''' value instead of asking for one.
    ''' </summary>
    Dim blnisglobalcounterdefined As Boolean = False
    Dim _globalcountr As String = ""
    ''' <summary>
    ''' Builds the dtdocid schema if filldvDocID has not already done so, then loads the global
    ''' counter; with an empty ConString the load returns without reading anything.
    ''' </summary>
    Private Sub dvDocID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            If dtdocid.Columns.Count = 0 Then
                dtdocid.Columns.Add("ID")
                dtdocid.Columns.Add("TOKEN")
                dtdocid.Columns.Add("PARAMETERS")
                dtdocid.Columns.Add("TYPE")
            End If
            GETGLOBAL_LOCALCOUNTER("FD99999999")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Last global counter value read from the database or entered by the user; empty when the
    ''' database returned no row.
    ''' </summary>
    ReadOnly Property GlobalCounter() As String
        Get
            Return _globalcountr
        End Get
    End Property

    ''' <summary>
    ''' Queries DOCID_GETCURRENTPOSITION for the key and reads column S of the first row. The key
    ''' FD99999999 fills the global counter fields and clears them when no row comes back. Any other
    ''' key, such as the cabinet ID, sets STARTINGPOS and leaves it unchanged when no row comes
    ''' back.
    ''' </summary>
    Public Sub GETGLOBAL_LOCALCOUNTER(ByVal strfid As String)
        Dim dtInfo As DataTable
        ' Without a connection string nothing is read, so GlobalCounter and StartingAt keep their
        ' earlier values.
        If Me.ConString = "" Then Exit Sub
        If ObjDB Is Nothing Then ObjDB = New clsSQLDBOperation(ConString)
        ' Single quotes are doubled so the key can sit inside the SQL string literal; for example
        ' ab'c is sent as ab''c.
        dtInfo = ObjDB.cmdDataTable("SELECT S from DOCID_GETCURRENTPOSITION ('" & strfid.Replace("'", "''") & "')")
        If strfid = "FD99999999" Then
            If dtInfo.Rows.Count > 0 Then
                blnisglobalcounterdefined = True
                _globalcountr = dtInfo.Rows(0)("S").ToString
            Else
                blnisglobalcounterdefined = False
                _globalcountr = ""
            End If

            ' The global key never touches STARTINGPOS.
            Exit Sub
        End If

        If dtInfo.Rows.Count > 0 Then
            STARTINGPOS = dtInfo.Rows(0)("S").ToString
        End If
    End Sub
    ''' <summary>
    ''' Fill DocID from the saved DocID settings of a cabinet
    ''' </summary>
    ''' <param name="strcab">CabinetID</param>
    Public Sub filldvDocID(ByVal strcab As String)
        ' Rows are appended to whatever dtdocid already holds, and IDs continue from icntr, so
        ' ClearAll is expected before loading another cabinet. generatetokens must run afterwards
        ' to show the rows as tokens.
        Try
            ' In new/edit mode the saved format is not loaded, and the table is left as the user
            ' builds it.
            If blnnewedit Then Exit Sub
            ' CabID stores the cabinet in strcabinet, which is the value the DOCIDSETTINGS query
            ' below filters on.
            CabID = strcab
            If dtdocid.Columns.Count = 0 Then
                dtdocid.Columns.Add("ID")
                dtdocid.Columns.Add("TOKEN")
                dtdocid.Columns.Add("PARAMETERS")
                dtdocid.Columns.Add("TYPE")
            End If
            If Me.ConString <> "" Then
                If ObjDB Is Nothing Then ObjDB = New clsSQLDBOperation(ConString)
            End If

            ' Loaded before parsing so that GLOBAL pieces get the current global counter in both
            ' their text and their parameter.
            GETGLOBAL_LOCALCOUNTER("FD99999999")
            Dim dtInfo As DataTable


            dtInfo = ObjDB.cmdDataTable("SELECT CABINETID, STARTFROM, CURRENTPOSITION, DOCID FROM DOCIDSETTINGS WHERE CABINETID='" & strcabinet.Replace("'", "''") & "'")


            ' Only the first matching settings row is used; when the cabinet has none, no rows are
            ' added.
            If dtInfo.Rows.Count > 0 Then
                'in database saved format of docid
                Dim s() As String = dtInfo.Rows(0)("DOCID").ToString.Split("<")
                ' The saved format is markers such as <<CABNAME>> with static text between them,
                ' and splitting on < leaves pieces like CABNAME>>-. For example
                ' <<CABNAME>>-<<COUNTER>> gives empty, empty, CABNAME>>-, empty and COUNTER>>, and
                ' the empty pieces are skipped.
                For Each s1 As String In s
                    If s1.Trim = "" Then Continue For

                    'if sring contain cabinet settings
                    If s1.Contains("CABNAME>>") = True Then
                        Dim drcol As DataRow = dtdocid.NewRow
                        icntr = icntr + 1
                        drcol("ID") = icntr
                        drcol("TOKEN") = My.Resources.Cabinetname
                        drcol("PARAMETERS") = ""
                        drcol("TYPE") = "CAB"
                        dtdocid.Rows.Add(drcol)
                        ' The marker is replaced by ♠ so that only the text after it is left for
                        ' the split at the end; CABNAME>>- becomes ♠-, which later yields an STR
                        ' row holding -.
                        s1 = s1.Replace("CABNAME>>", "♠")
                    End If
                    If s1.Trim <> "" Then
                        'if string contain counter settings
                        If s1.Contains("COUNTER>>") = True Then
                            Dim drcol As DataRow = dtdocid.NewRow
                            icntr = icntr + 1
                            drcol("ID") = icntr
                            ' The counter row shows and keeps the cabinet's CURRENTPOSITION from
                            ' DOCIDSETTINGS, not its STARTFROM value.
                            drcol("TOKEN") = String.Format(My.Resources.Counterposition, dtInfo.Rows(0)("CURRENTPOSITION"))
                            drcol("PARAMETERS") = dtInfo.Rows(0)("CURRENTPOSITION")
                            drcol("TYPE") = "NUM"
                            dtdocid.Rows.Add(drcol)
                            s1 = s1.Replace("COUNTER>>", "♠")
                        End If

                    End If
                    If s1.Trim <> "" Then

                        'if parent fldr 
                        If s1.Contains("PFDNAME>>") = True Then
                            Dim drcol As DataRow = dtdocid.NewRow
                            icntr = icntr + 1
                            drcol("ID") = icntr
                            drcol("TOKEN") = My.Resources.Parentfolder
                            drcol("PARAMETERS") = ""
                            drcol("TYPE") = "PFD"
                            dtdocid.Rows.Add(drcol)
                            s1 = s1.Replace("PFDNAME>>", "♠")
                        End If
                    End If
                    If s1.Trim <> "" Then


                        'if string contains Fflr
                        If s1.Contains("FLFNAME>>") = True Then
                            Dim drcol As DataRow = dtdocid.NewRow
                            icntr = icntr + 1
                            drcol("ID") = icntr
                            drcol("TOKEN") = My.Resources.Firstlevelfolder
                            drcol("PARAMETERS") = ""
                            drcol("TYPE") = "FLF"
                            dtdocid.Rows.Add(drcol)
                            s1 = s1.Replace("FLFNAME>>", "♠")
                        End If
                    End If
                    If s1.Trim <> "" Then


                        'if string contain global counter
                        If s1.Contains("GLOBAL>>") = True Then
                            Dim drcol As DataRow = dtdocid.NewRow
                            icntr = icntr + 1
                            drcol("ID") = icntr
                            ' Uses the global counter value loaded just before the loop.
                            drcol("TOKEN") = String.Format(My.Resources.Global_counter, _globalcountr)
                            drcol("PARAMETERS") = _globalcountr
                            drcol("TYPE") = "GNM"
                            dtdocid.Rows.Add(drcol)
                            s1 = s1.Replace("GLOBAL>>", "♠")
                        End If

                    End If

                    'if string contains static text then split with ♠ to load every static text in docid and set to current position 
                    If s1.Trim <> "" Then
                        ' Splitting on ♠ isolates the text that followed a marker, and a piece
                        ' with no marker, such as text before the first <, becomes one STR row as
                        ' a whole. Each text is trimmed, so surrounding spaces are not kept on
                        ' reload.
                        Dim s2() As String = s1.Split("♠"c)
                        For Each s3 As String In s2
                            If s3.Trim = "" Then Continue For

                            Dim drcol As DataRow = dtdocid.NewRow
                            icntr = icntr + 1
                            drcol("ID") = icntr
                            drcol("TOKEN") = s3.Trim
                            drcol("PARAMETERS") = s3.Trim
                            drcol("TYPE") = "STR"
                            dtdocid.Rows.Add(drcol)
                            s1 = s1.Replace(s3, "♠")
                        Next
                    End If
                Next
            End If

        Catch ex As Exception
            ' The exception is logged, and rows added before the failure stay in the table.
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' adds every row of the docid table as a token in the token control
    ''' skipped when EditNewMode is set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub generatetokens()
        If blnnewedit = True Then Exit Sub
        ' Tokens are added in row order, so the display follows the order of the saved format.
        For ir As Integer = 0 To dtdocid.Rows.Count - 1

            ' The row's ID becomes the token value, which links the token back to its row in every
            ' later lookup.
            Dim token As New TokenEditToken(dtdocid.Rows(ir)("TOKEN"), dtdocid.Rows(ir)("ID"))
            tkdvdocid.Properties.Tokens.Add(token)
            ' icntr follows the last ID, so tokens added later from the menu get higher IDs; with
            ' rows numbered 1 to 4, the next new token gets 5.
            icntr = token.Value
            If ir = 0 Then
                ' The edit value lists the token values joined by ♠, for example 1♠2♠3; the delete
                ' handler searches this layout.
                tkdvdocid.EditValue = token.Value
            Else
                tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value
            End If
        Next

    End Sub
    ''' <summary>
    ''' get docid in string format as the joined descriptions of the tokens
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDociID_string_ForUser() As Object
        ' Descriptions are joined in control order with no separator; tokens A, - and B give A-B.
        Dim strDescriptions As String = ""
        Dim tok As TokenEditToken
        For Each tok In tkdvdocid.GetTokenList
            If strDescriptions = "" Then

                strDescriptions = tok.Description

            Else

                strDescriptions = strDescriptions + tok.Description

            End If
        Next
        Return strDescriptions
    End Function
    ''' <summary>
    ''' get docid format string from the token rows
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks> returns &lt;&lt;FALSE&gt;&gt; when no counter token is selected and &lt;&lt;BLANK&gt;&gt; when there are no tokens
    ''' </remarks>
    Private Function GetDoc_ID() As String
        ' Walks the rows in table order and appends one marker per type, or the raw text for STR,
        ' producing the layout that filldvDocID parses. Rows CAB, STR holding - and NUM give
        ' <<CABNAME>>-<<COUNTER>>.
        Try
            Dim result As Boolean = False
            Dim strfinaldocid As String = ""
            If dtdocid.Rows.Count > 0 Then
                For Each dr As DataRow In dtdocid.Rows
                    If dr("TYPE") = "NUM" Then
                        result = True
                        strfinaldocid = strfinaldocid & "<<COUNTER>>"
                        ' The counter token's value becomes the start position returned by
                        ' StartingAt, so StartingAt reflects the token only after DocID has been
                        ' read.
                        STARTINGPOS = dr("PARAMETERS").ToString
                    ElseIf dr("TYPE") = "STR" Then
                        strfinaldocid = strfinaldocid & dr("PARAMETERS")
                    ElseIf dr("TYPE") = "CAB" Then
                        strfinaldocid = strfinaldocid & "<<CABNAME>>"
                    ElseIf dr("TYPE") = "PFD" Then
                        strfinaldocid = strfinaldocid & "<<PFDNAME>>"
                    ElseIf dr("TYPE") = "FLF" Then
                        strfinaldocid = strfinaldocid & "<<FLFNAME>>"

                    ElseIf dr("TYPE") = "GNM" Then
                        ' A global counter alone also meets the counter requirement, so <<FALSE>>
                        ' appears only when neither a NUM nor a GNM row is present.
                        result = True
                        strfinaldocid = strfinaldocid & "<<GLOBAL>>"
                    End If
                Next
                If result = False Then strfinaldocid = "<<FALSE>>"
            Else
                strfinaldocid = "<<BLANK>>"
            End If
            Return strfinaldocid

        Catch ex As Exception
            WriteLogError(, ex)
            ' An empty string marks a failure and is distinct from both <<FALSE>> and <<BLANK>>.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' clears the token control and the docid table so next time filldocid called to show the value 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearAll()
        ' Clears the edit value, the rows and the token definitions together, keeping the three in
        ' step; icntr keeps counting.
        Try
            tkdvdocid.EditValue = Nothing
            dtdocid.Rows.Clear()
            tkdvdocid.Properties.Tokens.Clear()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the connection and drops ObjDB, so the next method that creates ObjDB builds a new
    ''' one from ConString.
    ''' </summary>
    Public Sub closeConnection()
        Try
            If Not ObjDB Is Nothing Then
                ObjDB.closeConnection()
                ObjDB = Nothing
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            ' show_error comes from the imported module; only when it is set is the full exception
            ' text shown to the user.
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Call When Cabinet tocken Clicked 
    ''' </summary>
    ''' <param name="sender">Default -BarbutTon item </param>
    ''' <param name="e">Default -ItemClickEventArgs</param>
    ''' <remarks>code Clled from dropdownbuton Popupmenu item</remarks>
    Private Sub popcabinetname_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popcabinetname.ItemClick
        ' Add sequence shared by the menu items: take the next ID, add the token, append its ID to
        ' the ♠-joined edit value, then record the row through TokenAddedtobox.
        Try
            parameters = ""
            icntr = icntr + 1
            Dim token As New TokenEditToken(My.Resources.Cabinetname, icntr)
            tkdvdocid.Properties.Tokens.Add(token)
            ' The row count is checked rather than the token list because this token's row is only
            ' added afterwards; zero rows means this is the first value and needs no separator.
            If dtdocid.Rows.Count = 0 Then
                tkdvdocid.EditValue = token.Value.ToString
            Else
                tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
            End If
            TokenAddedtobox(token, "CAB")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' call when First Level folder tocken clicked 
    ''' </summary>
    ''' <param name="sender">Default -BarbutTon item </param>
    ''' <param name="e">Default -ItemClickEventArgs</param>
    ''' <remarks>code Clled from dropdownbuton Popupmenu item</remarks>
    Private Sub popFLFdr_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popFLFdr.ItemClick
        Try
            parameters = ""
            icntr = icntr + 1
            Dim token As New TokenEditToken(My.Resources.Firstlevelfolder, icntr)
            tkdvdocid.Properties.Tokens.Add(token)
            If dtdocid.Rows.Count = 0 Then
                tkdvdocid.EditValue = token.Value.ToString
            Else
                tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
            End If
            ' Folder and cabinet tokens carry no parameter, so the row's PARAMETERS stays empty.
            TokenAddedtobox(token, "FLF")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' when Parent folder tocken clicked 
    ''' </summary>
    ''' <param name="sender">Default -BarbutTon item </param>
    ''' <param name="e">Default -ItemClickEventArgs</param>
    ''' <remarks>code Clled from dropdownbuton Popupmenu item</remarks>
    Private Sub popPrntFldr_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popPrntFldr.ItemClick

        Try
            parameters = ""
            icntr = icntr + 1
            Dim token As New TokenEditToken(My.Resources.Parentfolder, icntr)
            tkdvdocid.Properties.Tokens.Add(token)
            If dtdocid.Rows.Count = 0 Then
                tkdvdocid.EditValue = token.Value.ToString
            Else
                tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
            End If
            TokenAddedtobox(token, "PFD")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    '''  Calld When Counter  tocken clicked
    ''' </summary>
    ''' <param name="sender">Default -BarbutTon item </param>
    ''' <param name="e">Default -ItemClickEventArgs</param>
    ''' <remarks> show a form to enter a value as current position and sending that value to TokenAddedtobox function to 
    ''' Add this counter tocken to docid collection
    ''' check if counter is not alredy selected
    ''' </remarks>
    Private Sub popCounter_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popCounter.ItemClick

        Try
            ' The check runs on the table, so a counter loaded by filldvDocID also blocks adding a
            ' second one.
            If dtdocid.Select("TYPE='NUM'").Length > 0 Then
                XtraMessageBox.Show(My.Resources.ErrMsg1.ToString(), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Callers that read txtNum afterwards pass False, True as the last two dialog
            ' arguments, and callers that read txtstaic pass True, False.
            Dim objcounter As New frmcustomtext(blnnewedit, False, True)
            If objcounter.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The raw text is stored as the parameter, while the token text uses the trimmed
                ' value.
                parameters = objcounter.txtNum.Text
                icntr = icntr + 1
                Dim token As New TokenEditToken(String.Format(My.Resources.Counterposition, objcounter.txtNum.Text.Trim), icntr)
                tkdvdocid.Properties.Tokens.Add(token)
                If dtdocid.Rows.Count = 0 Then
                    tkdvdocid.EditValue = token.Value.ToString
                Else
                    tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
                End If
                TokenAddedtobox(token, "NUM", parameters)

            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' call when custom text tocken clicked in popup menu, opens a form and adds the entered text
    ''' as a static text tocken to the tocken control and the docid table
    ''' </summary>
    ''' <param name="sender">Default -BarbutTon item </param>
    ''' <param name="e">Default -ItemClickEventArgs</param>
    ''' <remarks></remarks>
    Private Sub popCustomText_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popCustomText.ItemClick

        Try
            Dim objstatictect As New frmcustomtext(blnnewedit, True, False)
            If objstatictect.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' ♠ is stripped because it separates IDs in the edit value and pieces when
                ' filldvDocID parses a saved format.
                parameters = objstatictect.txtstaic.Text.Trim.Replace("♠", "")
                icntr = icntr + 1

                Dim token As New TokenEditToken(parameters, icntr)
                tkdvdocid.Properties.Tokens.Add(token)
                If dtdocid.Rows.Count = 0 Then
                    tkdvdocid.EditValue = token.Value.ToString
                Else
                    tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
                End If
                TokenAddedtobox(token, "STR", parameters)
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Records a token in dtdocid with its value as ID and its description as TOKEN. GetDoc_ID, the
    ''' edit handlers and the remove handler all find tokens through this row. params defaults to
    ''' empty for the cabinet and folder types.
    ''' </summary>
    Private Sub TokenAddedtobox(ByVal e As TokenEditToken, Datatype As String, Optional ByVal params As String = "")
        Try
            Dim drcol As DataRow = dtdocid.NewRow
            drcol("ID") = e.Value
            drcol("TOKEN") = e.Description
            drcol("PARAMETERS") = params
            drcol("TYPE") = Datatype
            dtdocid.Rows.Add(drcol)
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' call when tockens removed in tockencontrol ,when characters remove 
    ''' </summary>
    ''' <param name="sender">token edit control </param>
    ''' <param name="e">TokenEditTokenRemovedEventArgs : EventArgs</param>
    ''' <remarks></remarks>
    Private Sub tkdvdocid_Properties_TokenRemoved(sender As Object, e As TokenEditTokenRemovedEventArgs) Handles tkdvdocid.Properties.TokenRemoved
        Try
            ' The row is found by the token's ID; the filter quotes it because the ID column holds
            ' strings.
            Dim ID As String = e.Token.Value
            Dim rws() As DataRow = dtdocid.Select("ID='" & ID & "'")
            If rws.Length > 0 Then
                dtdocid.Rows.Remove(rws(0))
                dtdocid.AcceptChanges()
            End If
            ' The token definition is removed too, so the control and the table drop the token
            ' together.
            tkdvdocid.Properties.Tokens.Remove(e.Token)
            ' Commas in the edit value are turned into ♠ so that it keeps the one separator the
            ' add and delete handlers work with.
            If tkdvdocid.EditValue.ToString.Contains(",") Then
                tkdvdocid.EditValue = tkdvdocid.EditValue.ToString.Replace(",", "♠")
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passed as the first argument to the dialogs opened when a counter is added.
    ''' </summary>
    Public Property EditNewMode As Boolean
        Get
            Return blnnewedit
        End Get
        Set(ByVal value As Boolean)
            blnnewedit = value
        End Set
    End Property
    Public Property ConString() As String

        Get
            Return _ConString
        End Get
        Set(ByVal value As String)
            _ConString = value
        End Set
    End Property
    ''' <summary>
    ''' Setting it only stores the value; filldvDocID must run to load that cabinet's format, and
    ''' NUM edits use it to reload STARTINGPOS.
    ''' </summary>
    Public Property CabID As Object
        Get
            Return strcabinet
        End Get
        Set(value As Object)
            strcabinet = value
        End Set
    End Property
    ''' <summary>
    ''' On &lt;&lt;FALSE&gt;&gt; focus moves to the token control, and the marker is still returned
    ''' for the caller to act on.
    ''' </summary>
    Public ReadOnly Property DocID As Object
        Get
            Dim strreturn As String = GetDoc_ID()
            If strreturn = "<<FALSE>>" Then tkdvdocid.Focus()
            Return strreturn
        End Get

    End Property
    ''' <summary>
    ''' Holds whichever value was set last, either by reading DocID or by a cabinet lookup; read
    ''' DocID first to get the counter token's value.
    ''' </summary>
    Public ReadOnly Property StartingAt As Object
        Get
            Return STARTINGPOS
        End Get
    End Property
    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ' only escape, delete and backspace keys are passed to the token control
    Private Sub tkdvdocid_KeyDown(sender As Object, e As KeyEventArgs) Handles tkdvdocid.KeyDown
        ' KeyData includes modifier keys, so combinations such as Shift+Delete are suppressed as
        ' well.
        If e.KeyData <> Keys.Escape And e.KeyData <> Keys.Delete And e.KeyData <> Keys.Back = True Then
            e.SuppressKeyPress = True
        End If

    End Sub

    ''' <summary>
    ''' Text entered into the control that matches no existing token arrives with no value; it gets
    ''' the next ID and is stored as an STR row, so it becomes static text.
    ''' </summary>
    Private Sub tkdvdocid_ValidateToken(sender As Object, e As TokenEditValidateTokenEventArgs) Handles tkdvdocid.ValidateToken
        Try

            If e.Value Is Nothing Then
                ' e.Value becomes the new ID, for example 6 when icntr is 5, and icntr is then
                ' raised to match.
                e.Value = icntr + 1
                icntr = icntr + 1
                parameters = e.Description
                Dim token As TokenEditToken
                token = New TokenEditToken(e.Description, icntr)
                TokenAddedtobox(token, "STR", parameters)
                e.IsValid = True
            Else
                ' Tokens that already have a value are accepted unchanged.
                e.IsValid = True
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' call when tocken double clicked, shows the custom value form for counter and static text tockens
    ''' </summary>
    ''' <param name="sender">Default - Tocken token</param>
    ''' <param name="e">Token default - args</param>
    ''' <remarks></remarks>
    Private Sub tkdvdocid_Properties_TokenDoubleClick(sender As Object, e As TokenEditTokenClickEventArgs) Handles tkdvdocid.Properties.TokenDoubleClick
        Try
            If e.Value IsNot Nothing Then
                'SELECT the tocken from docid table based on unique token value code set while adding the tocken
                Dim drfoundtocken() As DataRow = dtdocid.Select("ID='" & e.Value & "'")
                ' Same flow as the Edit menu handler, but the token ID comes from the event
                ' instead of focusedtokenvalue.
                If drfoundtocken.Count > 0 Then
                    If drfoundtocken(0)("TYPE") = "NUM" OrElse drfoundtocken(0)("TYPE") = "GNM" Then
                        'show form custom text form to enter the new value if tocken is counter tocken
                        Dim strindexdvalue As String = drfoundtocken(0)("PARAMETERS").ToString
                        Dim frmstart As New frmcustomtext(True, False, True)
                        frmstart.txtNum.Text = strindexdvalue
                        If frmstart.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            If drfoundtocken(0)("TYPE") = "GNM" Then
                                ' The global counter is read again first, so the new value is
                                ' compared against the database rather than the value shown in the
                                ' token.
                                GETGLOBAL_LOCALCOUNTER("FD99999999")
                                Dim dblgbct As Double = CDbl(_globalcountr)
                                ' A value below the current global counter is rejected with
                                ' ErrMsg2, for example 90 when it stands at 100, while equal
                                ' values pass. Non-numeric input makes CDbl throw, and the handler
                                ' logs the error without changing anything.
                                If CDbl(frmstart.txtNum.Text.Trim) < dblgbct Then
                                    XtraMessageBox.Show(My.Resources.ErrMsg2, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End If
                                drfoundtocken(0)("PARAMETERS") = frmstart.txtNum.Text.Trim
                                _globalcountr = frmstart.txtNum.Text.Trim
                                Dim cproc As New ArrayList
                                Dim cprocv As New ArrayList
                                cproc.Add("STARTFROM")
                                cprocv.Add(_globalcountr)
                                ' The new start is written through DOCID_GLOBALCOUNTER with the
                                ' parameter STARTFROM as soon as the dialog is confirmed,
                                ' independent of any later save of the format.
                                ObjDB.storeProcedureNonQuery("DOCID_GLOBALCOUNTER", cproc, cprocv)


                                ' The matching token's text is rebuilt from the stored value so
                                ' the control shows the new counter.
                                For i As Integer = 0 To tkdvdocid.Properties.Tokens.Count() - 1
                                    If tkdvdocid.Properties.Tokens(i).Value = e.Value Then
                                        If drfoundtocken(0)("TYPE") = "NUM" Then
                                            tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Counterposition, drfoundtocken(0)("PARAMETERS").ToString)
                                        Else
                                            tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Global_counter, drfoundtocken(0)("PARAMETERS").ToString)
                                        End If
                                        Exit For
                                    End If
                                Next
                            Else
                                ' A NUM value is changed only when the control is not in new/edit
                                ' mode; otherwise the dialog result is discarded.
                                If Not blnnewedit Then


                                    If drfoundtocken(0)("TYPE") = "NUM" Then
                                        ' STARTINGPOS is refreshed for this cabinet, but the check
                                        ' below compares against the token's previous value.
                                        GETGLOBAL_LOCALCOUNTER(strcabinet)
                                        Dim dblcurntpostn As Double = CDbl(strindexdvalue)
                                        ' Lowering the counter is refused, for example 40 when the
                                        ' token holds 50.
                                        If CDbl(frmstart.txtNum.Text.Trim) < dblcurntpostn Then
                                            XtraMessageBox.Show(My.Resources.ErrMsg2, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Sub
                                        End If
                                        drfoundtocken(0)("PARAMETERS") = frmstart.txtNum.Text.Trim
                                    End If
                                    For i As Integer = 0 To tkdvdocid.Properties.Tokens.Count() - 1
                                        If tkdvdocid.Properties.Tokens(i).Value = e.Value Then
                                            If drfoundtocken(0)("TYPE") = "NUM" Then
                                                tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Counterposition, drfoundtocken(0)("PARAMETERS").ToString)
                                            Else
                                                tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Global_counter, drfoundtocken(0)("PARAMETERS").ToString)
                                            End If

                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    ElseIf drfoundtocken(0)("TYPE") = "STR" Then
                        ' If the dialog is cancelled, the stored text stays and the description is
                        ' rewritten with the same value.
                        Dim strindexdvalue As String = drfoundtocken(0)("PARAMETERS").ToString
                        'show form custom text form to enter new text value if tocken is static text
                        Dim f As New frmcustomtext(True, True, False)
                        f.txtstaic.Text = strindexdvalue
                        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            drfoundtocken(0)("PARAMETERS") = f.txtstaic.Text.Replace("♠", "")
                        End If


                        For i As Integer = 0 To tkdvdocid.Properties.Tokens.Count() - 1
                            If tkdvdocid.Properties.Tokens(i).Value = e.Value Then
                                tkdvdocid.Properties.Tokens(i).Description = drfoundtocken(0)("PARAMETERS").ToString
                                Exit For
                            End If
                        Next

                        ' Repaints the control so the changed description shows.
                        tkdvdocid.Refresh()
                    Else
                        ' Cabinet and folder tokens have no value to edit, so ErrMsg5 is shown
                        ' instead.
                        XtraMessageBox.Show(My.Resources.ErrMsg5, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the clicked token's ID and one adjacent ♠ from the edit value, then runs the remove
    ''' handler to drop the row and the token definition. Spaces are stripped before searching so
    ''' that the index matches the string being cut.
    ''' </summary>
    Private Sub tbtnDelete_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbtnDelete.ItemClick
        Try
            For i1 As Integer = 0 To tkdvdocid.Properties.Tokens.Count - 1
                If tkdvdocid.Properties.Tokens(i1).Value = focusedtokenvalue Then
                    Dim intindx As Integer
                    If tkdvdocid.Properties.Tokens.Count > 1 Then
                        If i1 = 0 Then ' focus first index remove token value and delimeter ass per postion
                            ' For the first token the separator follows it: in 1♠2♠3 with token 1,
                            ' 1♠ is found at 0 and cutting 2 characters leaves 2♠3.
                            intindx = tkdvdocid.EditValue.ToString.Replace(" ", "").IndexOf(focusedtokenvalue & "♠")
                        ElseIf i1 = tkdvdocid.Properties.Tokens.Count - 1 Then ' find last token then add delimeter befor token and remove token string and delimeter
                            ' For the last token the separator precedes it: in 1♠2♠3 with token 3,
                            ' ♠3 is found at 3, leaving 1♠2.
                            intindx = tkdvdocid.EditValue.ToString.Replace(" ", "").IndexOf("♠" & focusedtokenvalue)
                        Else  '  find token if token in between then remove token delemiter both side
                            ' A middle token has separators on both sides, but only the leading
                            ' one is cut: in 1♠2♠3 with token 2, ♠2♠ is found at 1 and cutting 2
                            ' characters leaves 1♠3.
                            intindx = tkdvdocid.EditValue.ToString.Replace(" ", "").IndexOf("♠" & focusedtokenvalue & "♠")
                        End If
                        ' When the pattern is not found, the edit value is left as it is and the
                        ' remove handler still runs.
                        If intindx <> -1 Then
                            'remove token tring from editbox 
                            tkdvdocid.EditValue = tkdvdocid.EditValue.ToString.Replace(" ", "").Remove(intindx, focusedtokenvalue.ToString.Length + 1)
                        End If


                    Else
                        ' With one token left, the edit value is simply emptied.
                        tkdvdocid.EditValue = ""
                    End If
                    ' The handler is called directly with a built event argument, so the table row
                    ' goes with the token.
                    Dim removedArgs As New TokenEditTokenRemovedEventArgs(tkdvdocid.Properties.Tokens(i1))
                    tkdvdocid_Properties_TokenRemoved(tkdvdocid, removedArgs)

                    Exit For
                End If
            Next

        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub tbtnEdit_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbtnEdit.ItemClick
        Try
            'SELECT the tocken from docid table based on unique token value code set while adding the tocken
            Dim drfoundtocken() As DataRow = dtdocid.Select("ID='" & focusedtokenvalue & "'")
            ' With no token clicked yet, the filter matches no row and nothing happens.
            If drfoundtocken.Count > 0 Then
                If drfoundtocken(0)("TYPE") = "NUM" OrElse drfoundtocken(0)("TYPE") = "GNM" Then
                    'show form custom text form to enter the new value if tocken is counter tocken
                    Dim strindexdvalue As String = drfoundtocken(0)("PARAMETERS").ToString
                    Dim frmstart As New frmcustomtext(True, False, True)
                    frmstart.txtNum.Text = strindexdvalue
                    If frmstart.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If drfoundtocken(0)("TYPE") = "GNM" Then
                            ' Same check against the database and same immediate write as in the
                            ' double-click handler.
                            GETGLOBAL_LOCALCOUNTER("FD99999999")
                            Dim dblgbct As Double = CDbl(_globalcountr)
                            If CDbl(frmstart.txtNum.Text.Trim) < dblgbct Then
                                XtraMessageBox.Show(My.Resources.ErrMsg2, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            drfoundtocken(0)("PARAMETERS") = frmstart.txtNum.Text.Trim
                            _globalcountr = frmstart.txtNum.Text.Trim
                            Dim cproc As New ArrayList
                            Dim cprocv As New ArrayList
                            cproc.Add("STARTFROM")
                            cprocv.Add(_globalcountr)
                            ObjDB.storeProcedureNonQuery("DOCID_GLOBALCOUNTER", cproc, cprocv)


                            For i As Integer = 0 To tkdvdocid.Properties.Tokens.Count() - 1
                                If tkdvdocid.Properties.Tokens(i).Value = focusedtokenvalue Then
                                    If drfoundtocken(0)("TYPE") = "NUM" Then
                                        tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Counterposition, drfoundtocken(0)("PARAMETERS").ToString)
                                    Else
                                        tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Global_counter, drfoundtocken(0)("PARAMETERS").ToString)
                                    End If
                                    Exit For
                                End If
                            Next
                        Else
                            ' As with double-click, a NUM change is ignored in new/edit mode.
                            If Not blnnewedit Then


                                If drfoundtocken(0)("TYPE") = "NUM" Then
                                    GETGLOBAL_LOCALCOUNTER(strcabinet)
                                    Dim dblcurntpostn As Double = CDbl(strindexdvalue)
                                    If CDbl(frmstart.txtNum.Text.Trim) < dblcurntpostn Then
                                        XtraMessageBox.Show(My.Resources.ErrMsg2, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Exit Sub
                                    End If
                                    drfoundtocken(0)("PARAMETERS") = frmstart.txtNum.Text.Trim
                                End If
                                For i As Integer = 0 To tkdvdocid.Properties.Tokens.Count() - 1
                                    If tkdvdocid.Properties.Tokens(i).Value = focusedtokenvalue Then
                                        If drfoundtocken(0)("TYPE") = "NUM" Then
                                            tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Counterposition, drfoundtocken(0)("PARAMETERS").ToString)
                                        Else
                                            tkdvdocid.Properties.Tokens(i).Description = String.Format(My.Resources.Global_counter, drfoundtocken(0)("PARAMETERS").ToString)
                                        End If

                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                ElseIf drfoundtocken(0)("TYPE") = "STR" Then
                    Dim strindexdvalue As String = drfoundtocken(0)("PARAMETERS").ToString
                    'show form custom text form to enter new text value if tocken is static text
                    Dim f As New frmcustomtext(True, True, False)
                    f.txtstaic.Text = strindexdvalue
                    ' A cancelled dialog keeps the old text, which is then written back unchanged
                    ' as the description.
                    If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        drfoundtocken(0)("PARAMETERS") = f.txtstaic.Text.Replace("♠", "")
                    End If


                    For i As Integer = 0 To tkdvdocid.Properties.Tokens.Count() - 1
                        If tkdvdocid.Properties.Tokens(i).Value = focusedtokenvalue Then
                            tkdvdocid.Properties.Tokens(i).Description = drfoundtocken(0)("PARAMETERS").ToString
                            Exit For
                        End If
                    Next

                    tkdvdocid.Refresh()
                Else
                    XtraMessageBox.Show(My.Resources.ErrMsg5, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub tkdvdocid_Properties_TokenClick(sender As Object, e As TokenEditTokenClickEventArgs) Handles tkdvdocid.Properties.TokenClick
        ' Records the clicked token's ID for the Delete and Edit menu items.
        focusedtokenvalue = e.Value
    End Sub

    ''' <summary>
    ''' Edit is offered only for NUM and STR tokens; GNM values can still be changed by
    ''' double-clicking the token.
    ''' </summary>
    Private Sub PopupMenu2_BeforePopup(sender As Object, e As CancelEventArgs) Handles PopupMenu2.BeforePopup
        Try
            Dim drfoundtocken() As DataRow = dtdocid.Select("ID='" & focusedtokenvalue & "'")
            If drfoundtocken.Count > 0 Then
                If drfoundtocken(0)("TYPE") = "NUM" Or drfoundtocken(0)("TYPE") = "STR" Then
                    tbtnEdit.Visibility = BarItemVisibility.Always
                Else
                    tbtnEdit.Visibility = BarItemVisibility.Never
                End If
            Else
                tbtnEdit.Visibility = BarItemVisibility.Never
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub tkdvdocid_Properties_MouseUp(sender As Object, e As MouseEventArgs) Handles tkdvdocid.Properties.MouseUp
        Try
            If e.Button = MouseButtons.Right Then
                ' MousePosition is in screen coordinates, which is where ShowPopup places the
                ' menu.
                PopupMenu2.ShowPopup(MousePosition)
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' adds the global counter tocken, asking for its start value when no global counter is defined yet
    ''' </summary>
    ''' <param name="sender">Default -BarbutTon item </param>
    ''' <param name="e">Default -ItemClickEventArgs</param>
    ''' <remarks>code Clled from dropdownbuton Popupmenu item</remarks>
    Private Sub popGlobalCntr_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popGlobalCntr.ItemClick
        Try
            ' Only one global counter token is allowed in a format, and ErrMsg1 is shown for a
            ' second one.
            If dtdocid.Select("TYPE='GNM'").Length > 0 Then
                XtraMessageBox.Show(My.Resources.ErrMsg1.ToString(), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' When the database has no global counter, the user enters a start value, which is
            ' written through DOCID_GLOBALCOUNTER; otherwise the known value is reused without
            ' asking.
            If blnisglobalcounterdefined = False Then
                Dim objcounter As New frmcustomtext(blnnewedit, False, True)
                If objcounter.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    parameters = objcounter.txtNum.Text
                    _globalcountr = parameters
                    icntr = icntr + 1

                    Dim token As New TokenEditToken(String.Format(My.Resources.Global_counter, parameters), icntr)
                    tkdvdocid.Properties.Tokens.Add(token)

                    If dtdocid.Rows.Count = 0 Then
                        tkdvdocid.EditValue = token.Value.ToString
                    Else
                        tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
                    End If
                    ' Marked as defined so that removing and re-adding this token reuses the value
                    ' instead of asking again.
                    blnisglobalcounterdefined = True
                    TokenAddedtobox(token, "GNM", parameters)
                    ' ObjDB may not exist yet, because it is only created when a connection string
                    ' was present.
                    If ObjDB Is Nothing Then ObjDB = New clsSQLDBOperation(ConString)
                    Dim cproc As New ArrayList
                    Dim cprocv As New ArrayList
                    cproc.Add("STARTFROM")
                    cprocv.Add(_globalcountr)
                    ObjDB.storeProcedureNonQuery("DOCID_GLOBALCOUNTER", cproc, cprocv)


                End If

            Else
                ' The token shows the value read at load or last entered; it is not read again
                ' from the database here.
                parameters = _globalcountr
                icntr = icntr + 1
                Dim token As New TokenEditToken(String.Format(My.Resources.Global_counter, parameters), icntr)
                tkdvdocid.Properties.Tokens.Add(token)
                If dtdocid.Rows.Count = 0 Then
                    tkdvdocid.EditValue = token.Value.ToString
                Else
                    tkdvdocid.EditValue = tkdvdocid.EditValue & "♠" & token.Value.ToString
                End If
                TokenAddedtobox(token, "GNM", parameters)
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
End Class
