' Hosts an HTML workflow diagram in a WebBrowser control and keeps one in-memory workflow object,
' objWF, in step with what the page draws. The form is exposed to the page script through
' ObjectForScripting, so the page calls the public methods here to add, rename, edit, delete and
' describe steps and transitions. The form calls page functions through InvokeScript to draw,
' refresh and remove nodes. Edited items have their TRANSTYPE flag changed and are moved to the
' end of their lists, and deleted items are kept in separate deleted lists. UpdateGraphicsProp
' takes a JSON layout plus the 'S' or 'H' code that the form sends with GetGraphicsProp, stores
' the coordinates, and then runs the properties dialog or a silent save, reloads and redraws.
Imports JalraVex
Imports GalbeRio
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json

''' <summary>
''' ComVisible is required for the form to act as WebBrowser1.ObjectForScripting. Without it the
''' page script cannot reach any of the public methods below.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Public Class frmWFDesigner
    ''' <summary>
    ''' Insert starts from an unsaved workflow, and Update loads an existing one by WFID.
    ''' UpdateGraphicsProp switches a form from Insert to Update once the new workflow has been
    ''' accepted in the properties dialog.
    ''' </summary>
    Enum OpenMode
        Insert = 1
        Update = 2
    End Enum
    ''' <summary>
    ''' The single model shared by every method. Steps, transitions and the deleted lists live here
    ''' between edits, and it is reloaded through GetWorkflowDetails after each save.
    ''' </summary>
    Private objWF As New JalraVex.MelranexWorkflow.Workflow
    ''' <summary>
    ''' Read by Load, FormClosing, LoadGraphicsProp, DocumentCompleted and the save buttons to
    ''' choose between the new-workflow and existing-workflow paths.
    ''' </summary>
    Private opMode As OpenMode
    ''' <summary>
    ''' Put in front of each value in the tooltip text built by GetTransitionProp, GetStepProp and
    ''' GetWFProp. The tooltip entries themselves are joined with '♠'.
    ''' </summary>
    Private TitleValueSep As String = "#"
    ''' <summary>
    ''' WFID defaults to "-1" for a new workflow. In Update mode the caller must pass the real ID,
    ''' because Load fetches the details with it. The mode also chooses the create or edit title
    ''' suffix.
    ''' </summary>
    Public Sub New(ByVal opMode As OpenMode, Optional ByVal WFID As String = "-1")
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.opMode = opMode
        objWF.WFID = WFID
        If opMode = OpenMode.Insert Then
            Me.Text &= " - " & String.Format(My.Resources.CreateWF, My.Resources.Workflow)
        Else
            Me.Text &= " - " & String.Format(My.Resources.EditWF, My.Resources.Workflow)
        End If
        LoadApplicationIcon(Me)
    End Sub
    Private Sub frmWFDesigner_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Asks the page whether the diagram has changed. If it has and the user answers Yes,
            ' the close is cancelled and the same save request as btnSaveWF is issued: 'S' for a
            ' new workflow, 'H' for an existing one. Answering No lets the form close without
            ' saving.
            Dim chg As Boolean = WebBrowser1.Document.InvokeScript("CheckWorkflowChanged")
            If chg Then
                If XtraMessageBox.Show(Me, Message("W50"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) =
                    Windows.Forms.DialogResult.Yes Then
                    e.Cancel = True
                    If opMode = OpenMode.Insert Then
                        WebBrowser1.Document.InvokeScript("GetGraphicsProp", {"S"})
                    Else
                        WebBrowser1.Document.InvokeScript("GetGraphicsProp", {"H"})
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are only logged, to the client or the server log depending on _controlUseAt,
            ' and are never rethrown. If _controlUseAt is neither value, nothing is written. Every
            ' handler in this form uses this pattern, and the functions return an empty string or
            ' Nothing after logging.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub frmWFDesigner_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Set before the page is loaded, so its script can reach this form's public methods as
            ' soon as it starts running.
            WebBrowser1.ObjectForScripting = Me
            If _HtmlFileLocation.EndsWith("\") Then _HtmlFileLocation = _HtmlFileLocation.Substring(0, _HtmlFileLocation.Length - 1)
            WebBrowser1.Url = New Uri(String.Format("file:///{0}/htmworkflow.html", _HtmlFileLocation))
            ' A new workflow gets a default name, and the edit button stays disabled until the
            ' workflow has been saved once. An existing workflow is loaded by WFID and drawn.
            ' Navigation runs asynchronously, so DocumentCompleted draws it again once the page
            ' has finished loading.
            If opMode = OpenMode.Insert Then
                objWF.WFName = "Workflow-1"
                objWF.USEDESIGNER = True
                btnEditWF.Enabled = False
            ElseIf opMode = OpenMode.Update Then
                objWF.GetWorkflowDetails(objWF.WFID)
                LoadGraphicsProp()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Called from page script to get localized text. If the resource cannot be read, an empty
    ''' string goes back to the page.
    ''' </summary>
    Public Function GetWFEndText() As String
        Try
            Return My.Resources.WFEndText
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same as GetWFEndText for another localized message the page shows while designing.
    ''' </summary>
    Public Function GetWFMsg1() As String
        Try
            Return My.Resources.WFdesign_msg1
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Built with backslashes on each call. It relies on Load having already removed any trailing
    ''' backslash from _HtmlFileLocation.
    ''' </summary>
    Public Function GetImagePath() As String
        Try
            Return _HtmlFileLocation & "\js\info.png"
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Called by the page when a link is drawn from OrgStep to DstStep. Both steps are looked up by
    ''' STEPID. DstStep is only read when completesWF is False, so it may match nothing for an
    ''' end-of-workflow link. Returns the new TRANSID, or an empty string if anything throws, for
    ''' example when OrgStep matches no step.
    ''' </summary>
    Public Function AddTransition(ByVal OrgStep As String, ByVal DstStep As String, ByVal completesWF As Boolean, ByVal TransName As String) As String
        Try
            Dim objWFOrgStep As JalraVex.MelranexWorkflow.WFSteps = Nothing
            Dim objWFDstStep As JalraVex.MelranexWorkflow.WFSteps = Nothing
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = OrgStep Then objWFOrgStep = objStep : Exit For
            Next
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = DstStep Then objWFDstStep = objStep : Exit For
            Next
            ' Names must be unique within the origin step, compared trimmed and case-insensitively
            ' with Cl_En. A clash takes the first free suffix from _1 to _100. For example, with
            ' 'Approve' and 'Approve_1' taken, the name becomes 'Approve_2'. If all hundred
            ' suffixes are taken, the duplicate name is kept.
            Dim ExistingTransition = objWFOrgStep.STEPTRANSITIONS.Find(Function(s) s.ACTIONNAME.ToUpper(Cl_En) = TransName.Trim.ToUpper(Cl_En))
            If ExistingTransition IsNot Nothing Then
                Dim ctr As Integer = 1
                Dim addCtr As String = ""
                While ctr <= 100
                    addCtr = TransName & "_" & ctr.ToString
                    If objWFOrgStep.STEPTRANSITIONS.Find(Function(s) s.ACTIONNAME.ToUpper(Cl_En) = addCtr.Trim.ToUpper(Cl_En)) Is Nothing Then
                        TransName = addCtr : Exit While
                    End If
                    ctr += 1
                End While
            End If
            Dim objWFTrans As New JalraVex.MelranexWorkflow.WFStepTransitions
            ' STEPID is assigned before GetMaxTransitionID is called on the new object. The
            ' returned ID is used both as TRANSID and as the value handed back to the page.
            objWFTrans.STEPID = objWFOrgStep.STEPID : Dim tid As String = objWFTrans.GetMaxTransitionID
            objWFTrans.ACTIONNAME = TransName
            ' A completing link gets no MOVESTOSTEP. Its NEXTSTEP holds the CompletesWF resource
            ' text instead of a destination step name.
            If completesWF Then
                objWFTrans.COMPLETESWF = True
                objWFTrans.NEXTSTEP = My.Resources.CompletesWF
            Else
                objWFTrans.MOVESTOSTEP = objWFDstStep.STEPID
                objWFTrans.NEXTSTEP = objWFDstStep.STEPNAME
            End If
            ' New transitions are flagged 'N' and appended after the existing ones. For example,
            ' with three transitions already on the step, ORDERNO becomes 4.
            objWFTrans.TRANSID = tid : objWFTrans.TRANSTYPE = "N" : objWFTrans.ORDERNO = objWFOrgStep.STEPTRANSITIONS.Count + 1
            objWFOrgStep.STEPTRANSITIONS.Add(objWFTrans)
            ' The new transition object is handed to the page to draw the link. The toolbar then
            ' returns to pointer mode.
            WebBrowser1.Document.InvokeScript("CreateLink", New JalraVex.MelranexWorkflow.WFStepTransitions() {objWFTrans})
            btnAddStep.Down = False : btnArrow.Down = True
            Return tid
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Opens the transition dialog for TRANSID tag on step StepID. The first loop finds the
    ''' transition, and the second finds the step again to hand to the dialog. On OK, a transition
    ''' still flagged 'X' becomes 'E', while 'N' and 'D' are left as they are. It is then removed
    ''' and re-added, which moves it to the end of STEPTRANSITIONS, and the page redraws it. The
    ''' dialog is disposed whether or not OK was chosen.
    ''' </summary>
    Public Sub EditTransition(ByVal tag As String, ByVal StepID As String)
        Try
            Dim objWFTrans As JalraVex.MelranexWorkflow.WFStepTransitions = Nothing
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = StepID Then
                    For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                        If objTrans.TRANSID = tag Then objWFTrans = objTrans : Exit For
                    Next
                    Exit For
                End If
            Next
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = StepID Then
                    Dim frmEditTrans As New frmWFStepTransitions(frmWFStepTransitions.OpenMode.EditEntry, objStep, objWFTrans, objWF)
                    If frmEditTrans.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If objWFTrans.TRANSTYPE = "X" Then objWFTrans.TRANSTYPE = "E"
                        objStep.STEPTRANSITIONS.Remove(objStep.STEPTRANSITIONS.Find(Function(s) s.TRANSID = objWFTrans.TRANSID))
                        objStep.STEPTRANSITIONS.Add(objWFTrans)
                        WebBrowser1.Document.InvokeScript("RefreshTransition", New JalraVex.MelranexWorkflow.WFStepTransitions() {objWFTrans})
                    End If
                    frmEditTrans.Dispose()
                    Exit For
                End If
            Next
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A rename requested from the page. Returns 'F' after warning W1 when another transition of
    ''' the same step already has the name; the check is trimmed, case-insensitive and excludes this
    ''' TRANSID. Otherwise returns 'T' once renamed. The name is stored as given, untrimmed, and the
    ''' owning step is flagged too through EditStepGraphics.
    ''' </summary>
    Public Function EditTransitionName(ByVal Tag As String, ByVal TransName As String) As String
        Try
            Dim CurrStepID As String = ""
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                    If objTrans.TRANSID = Tag Then
                        Dim ExistingTransition = objStep.STEPTRANSITIONS.Find(Function(s) s.ACTIONNAME.ToUpper(Cl_En) = TransName.Trim.ToUpper(Cl_En) And s.TRANSID <> Tag)
                        If ExistingTransition IsNot Nothing Then
                            XtraMessageBox.Show(Me, String.Format(Message("W1"), TransName), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return "F"
                        End If
                        objTrans.ACTIONNAME = TransName
                        If objTrans.TRANSTYPE = "X" Then objTrans.TRANSTYPE = "E"
                        ' Removing and re-adding the same transition keeps one entry but moves it
                        ' to the end of the list. The step ID is read before EditStepGraphics
                        ' moves the step in the same way.
                        objStep.STEPTRANSITIONS.Remove(objStep.STEPTRANSITIONS.Find(Function(s) s.TRANSID = objTrans.TRANSID))
                        objStep.STEPTRANSITIONS.Add(objTrans) : CurrStepID = objTrans.STEPID
                        If CurrStepID <> "" Then
                            EditStepGraphics(CurrStepID)
                        End If
                        Return "T"
                    End If
                Next
            Next
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Called when a link is moved or reshaped on the page. Only the change flag and list position
    ''' are updated here; the geometry itself is stored by UpdateGraphicsProp.
    ''' </summary>
    Public Sub EditTransitionGraphics(ByVal tag As String)
        Try
            Dim CurrStepID As String = ""
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                    If objTrans.TRANSID = tag Then
                        If objTrans.TRANSTYPE = "X" Then objTrans.TRANSTYPE = "E"
                        objStep.STEPTRANSITIONS.Remove(objStep.STEPTRANSITIONS.Find(Function(s) s.TRANSID = objTrans.TRANSID))
                        objStep.STEPTRANSITIONS.Add(objTrans) : CurrStepID = objTrans.STEPID
                        ' Exit For leaves only the inner loop, so the outer loop still visits the
                        ' remaining steps before CurrStepID is used.
                        Exit For
                    End If
                Next
            Next
            If CurrStepID <> "" Then
                EditStepGraphics(CurrStepID)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletion is confirmed first. It is then refused with warning W31, before anything changes,
    ''' when any step's automatic transition in NextTransition mode targets this TRANSID.
    ''' </summary>
    Public Sub DeleteTransition(ByVal tag As String, ByVal StepID As String)
        Try
            Dim objWFTrans As JalraVex.MelranexWorkflow.WFStepTransitions = Nothing
            If (XtraMessageBox.Show(Me, String.Format(Message("W26"), My.Resources.Transition), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                    If objStep.STEPID = StepID Then
                        For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                            If objTrans.TRANSID = tag Then objWFTrans = objTrans : Exit For
                        Next
                        Exit For
                    End If
                Next
                For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                    If objStep.ENABLEAUTOTRANSITION AndAlso objStep.AUTOTRANSMODE = AutomaticTransitionMode.NextTransition AndAlso objStep.AUTOTRANSTO = objWFTrans.TRANSID Then
                        XtraMessageBox.Show(Me, Message("W31"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If
                Next
                For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                    If objStep.STEPID = StepID Then
                        ' The transition is flagged 'D' and kept in DELETEDSTEPTRANSITIONS, so the
                        ' removal is still recorded on the step after the transition leaves
                        ' STEPTRANSITIONS.
                        objWFTrans.TRANSTYPE = "D" : objStep.DELETEDSTEPTRANSITIONS.Add(objWFTrans)
                        ' Later transitions are renumbered to close the gap; for example, with
                        ' orders 1,2,3,4 and 2 deleted, 3 becomes 2 and 4 becomes 3. Items are
                        ' visited in ascending ORDERNO, so numbers are handed out in that order.
                        Dim init As Int16 = objWFTrans.ORDERNO
                        For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS.OrderBy(Function(t) t.ORDERNO).ToList()
                            If objTrans.ORDERNO > init Then
                                ' Renumbered transitions still flagged 'X' become 'E', so their
                                ' new order counts as an edit.
                                objTrans.ORDERNO = init : objTrans.TRANSTYPE = IIf(objTrans.TRANSTYPE = "X", "E", objTrans.TRANSTYPE) : init += 1
                            End If
                        Next
                        objStep.STEPTRANSITIONS.Remove(objWFTrans)
                        ' ConfirmDelete is only sent after the model has changed. A No answer or a
                        ' blocked delete sends nothing to the page.
                        WebBrowser1.Document.InvokeScript("ConfirmDelete")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the transition with its TRANSNODETOOLTIP rebuilt, or Nothing when the step or
    ''' TRANSID is not found. The text has four entries joined by '♠', each formatted from a
    ''' resource with TitleValueSep before the value: changes, notifications, who performs the
    ''' transition, and password. The last entry has no trailing separator.
    ''' </summary>
    Public Function GetTransitionProp(ByVal tag As String, ByVal StepID As String) As JalraVex.MelranexWorkflow.WFStepTransitions
        Try
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = StepID Then
                    For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                        If objTrans.TRANSID = tag Then
                            Dim changesToolTip = New System.Text.StringBuilder
                            Dim changesSummary = New System.Text.StringBuilder
                            ' Each configured change adds one item to the summary. For example,
                            ' with a flag and a copy location set, the summary holds two
                            ' '#'-prefixed items, each followed by '♠', and the whole summary
                            ' becomes the value of tipTrans_Changes.
                            If objTrans.TRANSFLAGID <> 0 Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes1).Append("♠")
                            End If
                            If objTrans.TransSectionID <> "" Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes2).Append("♠")
                            End If
                            If objTrans.TransSecTempID <> Nothing Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes3).Append("♠")
                            End If
                            If objTrans.TRANSCOPYLOC <> "" Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes4).Append("♠")
                            End If
                            If objTrans.TRANSMOVELOC <> "" Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes5).Append("♠")
                            End If
                            If objTrans.TransLinkLoc <> "" Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes6).Append("♠")
                            End If
                            If objTrans.TransRelateTo <> "" Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes7).Append("♠")
                            End If
                            If objTrans.TRANSDOCNOTES <> "" Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes8).Append("♠")
                            End If
                            If objTrans.TRANSINDEXIDS <> Nothing Then
                                changesSummary.Append(TitleValueSep & My.Resources.tipTrans_Changes9).Append("♠")
                            End If
                            ' When no change is configured, the Changes entry carries only the
                            ' separator as its value.
                            If changesSummary.ToString.Length = 0 Then
                                changesToolTip.Append(String.Format(My.Resources.tipTrans_Changes, If(TitleValueSep Is Nothing, "", TitleValueSep))).Append("♠")
                            Else
                                changesToolTip.Append(String.Format(My.Resources.tipTrans_Changes, changesSummary.ToString)).Append("♠")
                            End If
                            If objTrans.ADDNOTIFYTO = Nothing Then
                                changesToolTip.Append(String.Format(My.Resources.tipTrans_Notifications, TitleValueSep & My.Resources.tipStep_None)).Append("♠")
                            Else
                                changesToolTip.Append(String.Format(My.Resources.tipTrans_Notifications, TitleValueSep & My.Resources.tipTrans_Yes)).Append("♠")
                            End If
                            ' A TRANSOCCURSWHEN value outside these three cases adds no performer
                            ' entry, so the password entry follows the notification entry
                            ' directly.
                            Select Case objTrans.TRANSOCCURSWHEN
                                Case TransOccursWhen.AllParticipants
                                    changesToolTip.Append(String.Format(My.Resources.tipTrans_PerformedBy, TitleValueSep & My.Resources.tipTrans_PerformedByVal2)).Append("♠")
                                Case TransOccursWhen.AnyParticipant
                                    changesToolTip.Append(String.Format(My.Resources.tipTrans_PerformedBy, TitleValueSep & My.Resources.tipTrans_PerformedByVal1)).Append("♠")
                                Case TransOccursWhen.XParticipants
                                    changesToolTip.Append(String.Format(My.Resources.tipTrans_PerformedBy, TitleValueSep & My.Resources.tipTrans_PerformedByVal3)).Append("♠")
                            End Select
                            If objTrans.REQPASSWORD Then
                                changesToolTip.Append(String.Format(My.Resources.tipTrans_Password, TitleValueSep & My.Resources.tipTrans_Yes))
                            Else
                                changesToolTip.Append(String.Format(My.Resources.tipTrans_Password, TitleValueSep & My.Resources.tipTrans_No))
                            End If
                            ' The tooltip is stored on the transition object itself, and that
                            ' object is returned to the page.
                            objTrans.TRANSNODETOOLTIP = changesToolTip.ToString
                            Return objTrans
                        End If
                    Next
                    Exit For
                End If
            Next
            Return Nothing
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates a step named StepName with the layout string from the page and default settings. It
    ''' is appended with ORDERNO one past the current count, so the first step gets 1 and is what
    ''' GetInitiateStep returns. Returns the new STEPID, or an empty string on error.
    ''' </summary>
    Public Function AddStep(ByVal StepName As String, ByVal PositionSize As String) As String
        Try
            Dim objStep As New JalraVex.MelranexWorkflow.WFSteps
            ' GetMaxtStepID is called on the new, still empty object. Its result becomes both the
            ' STEPID and the return value.
            Dim sid As String = objStep.GetMaxtStepID
            objStep.WFID = objWF.WFID : objStep.STEPNAME = StepName : objStep.STEPID = sid : objStep.TRANSTYPE = "N"
            ' Instructions default to the trimmed name followed by the localized Instructions
            ' text.
            objStep.STEPINSTRUCTIONS = StepName.Trim & " " & My.Resources.Instructions : objStep.ORDERNO = objWF.Steps.Count + 1
            objStep.STEPLOCATIONSIZE = PositionSize : objStep.REFDOCIDS = "" : objStep.REFDOCNAMES = "" : objStep.PARTICIPANTS = "" : objStep.PARTICIPANTSLIST = ""
            ' The due setting defaults to 2 with a 00:00 time, and participants and due date start
            ' out editable. Notifications, reminders, delegation blocking, overdue handling and
            ' automatic transition all start switched off, with empty texts and zero counts.
            objStep.DUEBY = 2 : objStep.DUETIME = "00:00" : objStep.ALLOWEDITPARTICIPANTS = True : objStep.ALLOWEDITDUEDATE = True
            objStep.ENABLENOTIFICATION = False : objStep.REMINDERTO = "" : objStep.REMINDERSUBJECT = "" : objStep.REMINDERMESSAGE = ""
            objStep.REMINDBEFORE = 0 : objStep.REMINDUNIT = 0
            objStep.PREVENTDELEGATE = False
            objStep.ENABLEAUTOTRANSITION = False : objStep.AUTOTRANSFLG = AutomaticTransitionFlag.NoActionTaken : objStep.AUTOTRANSDAYS = 0
            objStep.AUTOTRANSINDEXES = "" : objStep.AUTOTRANSINDEXVAL = "" : objStep.AUTOTRANSINDEXCONDITION = Nothing : objStep.AUTOTRANSMODE = Nothing
            objStep.AUTOTRANSTO = ""
            objStep.ENABLEOVERDUENOTIFICATION = False : objStep.OVERDUEACTIONDAYS = 0 : objStep.OVERDUENOTIFYTO = ""
            objStep.OVERDUESUBJECT = "" : objStep.OVERDUEMESSAGE = "" : objStep.AFTERDUETIME = "00:00" : objStep.BEFOREDUETIME = "00:00"
            objStep.NOACTIONDUETIME = "00:00"
            objWF.Steps.Add(objStep)
            Return sid
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns StepName unchanged when no step has that name, compared trimmed and
    ''' case-insensitively. Otherwise returns the first free 'StepName_n' for n from 1 to 100. For
    ''' example, with 'Review' and 'Review_1' present, 'Review' yields 'Review_2'. If all hundred
    ''' suffixes are taken, the already used StepName is returned.
    ''' </summary>
    Public Function GetNextStepName(ByVal StepName As String) As String
        Try
            If objWF.Steps.Find(Function(s) s.STEPNAME.ToUpper(Cl_En) = StepName.Trim.ToUpper(Cl_En)) IsNot Nothing Then
                Dim ctr As Integer = 1
                Dim addCtr As String = ""
                While ctr <= 100
                    addCtr = StepName & "_" & ctr.ToString
                    If objWF.Steps.Find(Function(s) s.STEPNAME.ToUpper(Cl_En) = addCtr.Trim.ToUpper(Cl_En)) Is Nothing Then
                        Return addCtr
                    End If
                    ctr += 1
                End While
            End If
            Return StepName
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The initiating step is the one with the lowest ORDERNO, not the first in list order, because
    ''' edits move steps to the end of objWF.Steps. Returns an empty string when there are no steps.
    ''' </summary>
    Public Function GetInitiateStep() As String
        Try
            Dim o = objWF.Steps.OrderBy(Function(m) m.ORDERNO).FirstOrDefault
            If o Is Nothing Then Return ""
            Return o.STEPID
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Opens the step dialog. On OK, the step is flagged and moved to the end of Steps. The page
    ''' then redraws the step and each of its transitions flagged 'E', removes each transition
    ''' listed in DELETEDSTEPTRANSITIONS, and finally runs CleanEndWF. Nothing changes on Cancel,
    ''' and the dialog is disposed either way.
    ''' </summary>
    Public Sub EditStep(ByVal Tag As String)
        Try
            Dim objStepToEdit As JalraVex.MelranexWorkflow.WFSteps = Nothing
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = Tag Then objStepToEdit = objStep : Exit For
            Next
            Dim frmNewStep As New frmNewWFStep(frmNewWFStep.OpenMode.EditEntry, objStepToEdit, objWF)
            If frmNewStep.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If objStepToEdit.TRANSTYPE = "X" Then objStepToEdit.TRANSTYPE = "E"
                objWF.Steps.Remove(objWF.Steps.Find(Function(s) s.STEPID = objStepToEdit.STEPID)) : objWF.Steps.Add(objStepToEdit)
                WebBrowser1.Document.InvokeScript("RefreshStep", New JalraVex.MelranexWorkflow.WFSteps() {objStepToEdit})
                For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStepToEdit.STEPTRANSITIONS
                    ' Only transitions flagged 'E' are sent for redrawing. Transitions still
                    ' flagged 'N' are not sent here.
                    If objTrans.TRANSTYPE <> "N" AndAlso objTrans.TRANSTYPE = "E" Then
                        WebBrowser1.Document.InvokeScript("RefreshTransition", New JalraVex.MelranexWorkflow.WFStepTransitions() {objTrans})
                    End If
                Next
                ' DELETEDSTEPTRANSITIONS is not cleared here, so each listed transition is sent
                ' again on every later edit of this step.
                For Each objTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStepToEdit.DELETEDSTEPTRANSITIONS
                    WebBrowser1.Document.InvokeScript("RemoveDeletedTransition", New JalraVex.MelranexWorkflow.WFStepTransitions() {objTrans})
                Next
                WebBrowser1.Document.InvokeScript("CleanEndWF")
            End If
            frmNewStep.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A rename from the page. Returns 'F' after warning W1 if another step already has the name;
    ''' the check is trimmed, case-insensitive and excludes this step. Otherwise returns 'T'. The
    ''' name is stored untrimmed, and the step is flagged and moved to the end of Steps.
    ''' </summary>
    Public Function EditStepName(ByVal Tag As String, ByVal StepName As String) As String
        Try
            Dim objStepToEdit As JalraVex.MelranexWorkflow.WFSteps = Nothing
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = Tag Then objStepToEdit = objStep : Exit For
            Next
            If objWF.Steps.Find(Function(s) s.STEPNAME.ToUpper(Cl_En) = StepName.Trim.ToUpper(Cl_En) And s.STEPID <> Tag) IsNot Nothing Then
                XtraMessageBox.Show(Me, String.Format(Message("W1"), StepName), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return "F"
            End If
            objStepToEdit.STEPNAME = StepName : If objStepToEdit.TRANSTYPE = "X" Then objStepToEdit.TRANSTYPE = "E"
            objWF.Steps.Remove(objWF.Steps.Find(Function(s) s.STEPID = objStepToEdit.STEPID)) : objWF.Steps.Add(objStepToEdit)
            Return "T"
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Marks a step as edited without touching its data; its geometry is stored separately by
    ''' UpdateGraphicsProp. EditTransitionName and EditTransitionGraphics call this so the owning
    ''' step is flagged along with its transition. Moving the step to the end of the list does not
    ''' change its ORDERNO.
    ''' </summary>
    Public Sub EditStepGraphics(ByVal Tag As String)
        Try
            Dim objStepToEdit As JalraVex.MelranexWorkflow.WFSteps = Nothing
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = Tag Then objStepToEdit = objStep : Exit For
            Next
            If objStepToEdit.TRANSTYPE = "X" Then objStepToEdit.TRANSTYPE = "E"
            objWF.Steps.Remove(objWF.Steps.Find(Function(s) s.STEPID = objStepToEdit.STEPID)) : objWF.Steps.Add(objStepToEdit)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A step is deleted only when no transition anywhere moves to it; otherwise warning W30 is
    ''' shown and nothing changes. Open instances are then counted, meaning those not completed and
    ''' not cancelled whose CURRENTSTEP is this step. If there are any, frmWFDel asks for
    ''' confirmation; otherwise a plain Yes/No question does.
    ''' </summary>
    Public Sub DeleteStep(ByVal Tag As String)
        Try
            Dim objStepToDelete As JalraVex.MelranexWorkflow.WFSteps = Nothing
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = Tag Then objStepToDelete = objStep : Exit For
            Next
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                For Each objWFTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                    If objWFTrans.MOVESTOSTEP = objStepToDelete.STEPID Then
                        XtraMessageBox.Show(Me, Message("W30"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If
                Next
            Next
            Dim DeleteStep As Boolean = False
            ' Single quotes in the ID are doubled inside the SQL literal, so an ID of O'K is
            ' written as O''K. The scalar result is converted to Int32 before it is compared.
            Dim objWFInstanceMasters As Integer = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE CURRENTSTEP='" & Replace(objStepToDelete.STEPID, "'", "''") & "' AND COMPLETED=0 AND CANCELLED=0", False))
            If objWFInstanceMasters > 0 Then
                Dim objWFDel As New frmWFDel(frmWFDel.DeleteType.Steps)
                If objWFDel.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    DeleteStep = True
                End If
                objWFDel.Dispose()
            Else
                If XtraMessageBox.Show(Me, String.Format(Message("W26"), My.Resources.StepName), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    DeleteStep = True
                End If
            End If
            ' Follows the same pattern as DeleteTransition. The step is flagged 'D' and kept in
            ' DeletedSteps, and later steps are renumbered to close the gap: with steps 1 to 4 and
            ' step 2 deleted, 3 and 4 become 2 and 3. Renumbered steps still flagged 'X' become
            ' 'E'.
            If DeleteStep Then
                objStepToDelete.TRANSTYPE = "D"
                objWF.DeletedSteps.Add(objStepToDelete)
                Dim init As Int16 = objStepToDelete.ORDERNO
                For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps.OrderBy(Function(m) m.ORDERNO).ToList()
                    If objStep.ORDERNO > init Then
                        objStep.ORDERNO = init : objStep.TRANSTYPE = IIf(objStep.TRANSTYPE = "X", "E", objStep.TRANSTYPE) : init += 1
                    End If
                Next
                objWF.Steps.Remove(objStepToDelete)
                WebBrowser1.Document.InvokeScript("ConfirmDelete")
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the step with STEPNODETOOLTIP rebuilt, or Nothing if Tag matches no step. The
    ''' entries are participants, due, automatic transition and notification, joined by '♠'. The due
    ''' entry formats DUEBY, after the separator, as its first value and DUETIME as its second.
    ''' </summary>
    Public Function GetStepProp(ByVal Tag As String) As JalraVex.MelranexWorkflow.WFSteps
        Try
            For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                If objStep.STEPID = Tag Then
                    Dim ToolTip As New System.Text.StringBuilder
                    ToolTip.Append(String.Format(My.Resources.tipStep_Participants, TitleValueSep & objStep.PARTICIPANTSLIST)).Append("♠")
                    ToolTip.Append(String.Format(My.Resources.tipStep_DueTime, TitleValueSep & objStep.DUEBY, objStep.DUETIME)).Append("♠")
                    If objStep.ENABLEAUTOTRANSITION = False Then
                        ToolTip.Append(String.Format(My.Resources.tipStep_AutoTransition, TitleValueSep & My.Resources.tipStep_None)).Append("♠")
                    Else
                        ' In NextTransition mode the target shown is the named transition; in any
                        ' other mode the tipStep_WFCancelled text is used. An AUTOTRANSFLG outside
                        ' the three cases adds no entry.
                        Dim tto = If(objStep.AUTOTRANSMODE = AutomaticTransitionMode.NextTransition, objStep.AUTOTRANSTONAME, My.Resources.tipStep_WFCancelled)
                        Select Case objStep.AUTOTRANSFLG
                            Case AutomaticTransitionFlag.NoActionTaken
                                ToolTip.Append(String.Format(My.Resources.tipStep_AutoTransition, TitleValueSep & String.Format(My.Resources.tipStep_AutoTransitionVal0, tto))).Append("♠")
                            Case AutomaticTransitionFlag.Digitalsigned
                                ToolTip.Append(String.Format(My.Resources.tipStep_AutoTransition, TitleValueSep & String.Format(My.Resources.tipStep_AutoTransitionVal1, tto))).Append("♠")
                            Case AutomaticTransitionFlag.MatchIndexCriteria
                                ToolTip.Append(String.Format(My.Resources.tipStep_AutoTransition, TitleValueSep & String.Format(My.Resources.tipStep_AutoTransitionVal2, tto))).Append("♠")
                        End Select
                    End If
                    ' The two flags give four combinations: neither, ENABLENOTIFICATION only,
                    ' ENABLEOVERDUENOTIFICATION only, or both. This last entry has no trailing
                    ' separator.
                    If objStep.ENABLEOVERDUENOTIFICATION = False And objStep.ENABLENOTIFICATION = False Then
                        ToolTip.Append(String.Format(My.Resources.tipStep_Notification, TitleValueSep & My.Resources.tipStep_None))
                    ElseIf objStep.ENABLEOVERDUENOTIFICATION = False And objStep.ENABLENOTIFICATION = True Then
                        ToolTip.Append(String.Format(My.Resources.tipStep_Notification, TitleValueSep & My.Resources.tipStep_NotificationValBefore))
                    ElseIf objStep.ENABLEOVERDUENOTIFICATION = True And objStep.ENABLENOTIFICATION = False Then
                        ToolTip.Append(String.Format(My.Resources.tipStep_Notification, TitleValueSep & My.Resources.tipStep_NotificationValAfter))
                    ElseIf objStep.ENABLEOVERDUENOTIFICATION = True And objStep.ENABLENOTIFICATION = True Then
                        ToolTip.Append(String.Format(My.Resources.tipStep_Notification, TitleValueSep & My.Resources.tipStep_NotificationValBoth))
                    End If
                    objStep.STEPNODETOOLTIP = ToolTip.ToString()
                    Return objStep
                End If
            Next
            Return Nothing
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Receives the page layout as a JSON array of clsFlow records, together with the ShowWindow
    ''' code. Each record sets the location of its origin and destination steps and the geometry of
    ''' the transition with the same TRANSID. The end marker of a completing transition takes the
    ''' record's destination location. The save flow for the current mode then runs.
    ''' </summary>
    Public Sub UpdateGraphicsProp(nodes As Object, ByVal ShowWindow As String)
        Try
            Dim obj = JsonConvert.DeserializeObject(Of List(Of clsFlow))(nodes)
            For Each objNode As clsFlow In obj
                For Each objStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                    ' Because of the ElseIf, a step that is both origin and destination of one
                    ' record, such as a link back to itself, takes the origin size. A step named
                    ' in several records is overwritten by each of them, so the last record wins.
                    If objStep.STEPID = objNode.ORGID Then
                        objStep.STEPLOCATIONSIZE = objNode.ORGSTEPLOCATIONSIZE.ToString
                    ElseIf objStep.STEPID = objNode.DSTID Then
                        objStep.STEPLOCATIONSIZE = objNode.DSTSTEPLOCATIONSIZE.ToString
                    End If
                    For Each objWFTrans As JalraVex.MelranexWorkflow.WFStepTransitions In objStep.STEPTRANSITIONS
                        If objWFTrans.TRANSID = objNode.TRANSID Then
                            objWFTrans.TRANSLOCATIONSIZE = objNode.TRANSLOCATIONSIZE.ToString
                            objWFTrans.TRANSTOSTEPPINS = objNode.TRANSTOSTEPPINS.ToString
                            objWFTrans.TRANSTOSTEPPOINTS = objNode.TRANSTOSTEPPOINTS.ToString
                            objWFTrans.STEPTOTRANSPINS = objNode.STEPTOTRANSPINS.ToString
                            objWFTrans.STEPTOTRANSPOINTS = objNode.STEPTOTRANSPOINTS.ToString
                            If objWFTrans.COMPLETESWF Then
                                objWFTrans.WFENDLOCATIONSIZE = objNode.DSTSTEPLOCATIONSIZE.ToString
                            End If
                            Exit For
                        End If
                    Next
                Next
            Next
            ' A new workflow always goes through the properties dialog, whatever ShowWindow holds.
            ' It first gets a default WFLOCATIONSIZE, and on OK the form switches to Update,
            ' reloads by WFID and redraws. In Update mode, 'S' shows the edit dialog and redraws
            ' on OK. 'H' runs the dialog's load and save routines without showing it, then reloads
            ' and redraws. Any other code only stores the layout.
            If opMode = OpenMode.Insert Then
                objWF.WFLOCATIONSIZE = "800,40,300,90"
                Dim frmWorkflow As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.NewEntry, objWF)
                If frmWorkflow.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    opMode = OpenMode.Update : objWF.GetWorkflowDetails(objWF.WFID)
                    LoadGraphicsProp()
                End If
                frmWorkflow.Dispose()
            ElseIf ShowWindow = "S" Then
                Dim frmWorkflow As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.EditEntry, objWF)
                If frmWorkflow.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    LoadGraphicsProp()
                End If
                frmWorkflow.Dispose()
            ElseIf ShowWindow = "H" Then
                Dim frmWorkflow As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.EditEntry, objWF)
                frmWorkflow.LoadNewWorkflow() : frmWorkflow.cmdSave_Click(Nothing, Nothing) : objWF.GetWorkflowDetails(objWF.WFID) : LoadGraphicsProp()
                frmWorkflow.Dispose()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Serializes the whole workflow model to JSON and hands it to the page function of the same
    ''' name. The edit button is enabled only in Update mode, that is, once the workflow has been
    ''' stored.
    ''' </summary>
    Private Sub LoadGraphicsProp()
        Try
            Dim objJson = JsonConvert.SerializeObject((objWF))
            WebBrowser1.Document.InvokeScript("LoadGraphicsProp", {objJson})
            If opMode = OpenMode.Insert Then
                btnEditWF.Enabled = False
            Else
                btnEditWF.Enabled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs after each finished navigation. In Insert mode nothing is sent, because objWF has not
    ''' been loaded from a stored workflow.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(sender As System.Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            If opMode = OpenMode.Update Then
                LoadGraphicsProp()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stores the workflow box position from the page as the raw string. GetWFProp sends it back as
    ''' its first entry.
    ''' </summary>
    Public Sub UpdateWFPropLocation(ByVal loc As String)
        Try
            objWF.WFLOCATIONSIZE = loc
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The first entry is WFLOCATIONSIZE, without the separator prefix, followed by name,
    ''' initiators, managers and trigger. Trigger text: profile only gives Val3, folder only gives
    ''' Val2, both give Val2/Val3, and neither gives Val1.
    ''' </summary>
    Public Function GetWFProp() As String
        Try
            Dim ToolTip = New System.Text.StringBuilder
            ToolTip.Append(objWF.WFLOCATIONSIZE).Append("♠")
            ToolTip.Append(String.Format(My.Resources.tipWF_Workflow, TitleValueSep & objWF.WFName)).Append("♠")
            ToolTip.Append(String.Format(My.Resources.tipWF_Initiators, TitleValueSep & objWF.InitiatorsNameList)).Append("♠")
            ToolTip.Append(String.Format(My.Resources.tipWF_Managers, TitleValueSep & objWF.ManagersNameList)).Append("♠")
            Dim TriggerVal As String = ""
            If objWF.ProfileTrigger <> Nothing Then TriggerVal = My.Resources.tipWF_TriggerVal3
            If objWF.FolderTrigger <> Nothing Then TriggerVal = My.Resources.tipWF_TriggerVal2 & IIf(TriggerVal = "", "", "/" & TriggerVal)
            If objWF.FolderTrigger = Nothing AndAlso objWF.ProfileTrigger = Nothing Then TriggerVal = My.Resources.tipWF_TriggerVal1
            ToolTip.Append(String.Format(My.Resources.tipWF_Trigger, TitleValueSep & TriggerVal))
            Return ToolTip.ToString
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the toolbar to pointer mode before asking the page to delete its current selection.
    ''' </summary>
    Private Sub btnDelete_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDelete.ItemClick
        Try
            btnAddStep.Down = False
            btnArrow.Down = True
            WebBrowser1.Document.InvokeScript("DeleteObject")
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub btnEndWF_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEndWF.ItemClick
        Try
            btnAddStep.Down = False
            btnArrow.Down = True
            ' A True result from ValidateEndWorkflow means the end marker is refused with warning
            ' W51 and nothing is drawn. Otherwise the page places it.
            Dim bln As Boolean = WebBrowser1.Document.InvokeScript("ValidateEndWorkflow")
            If bln Then
                XtraMessageBox.Show(Me, Message("W51"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
            End If
            WebBrowser1.Document.InvokeScript("EndWorkflow", {5, 5})
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Puts the page into step-placing mode. The AddStep and Arrow buttons act as a pair, so each
    ''' toolbar handler leaves exactly one of them pressed.
    ''' </summary>
    Private Sub btnAddStep_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddStep.ItemClick
        Try
            WebBrowser1.Document.InvokeScript("StartStep")
            btnAddStep.Down = True : btnArrow.Down = False
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub btnArrow_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnArrow.ItemClick
        Try
            btnAddStep.Down = False : btnArrow.Down = True
            WebBrowser1.Document.InvokeScript("Arrow")
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Starts the save on the page. Insert sends 'S', so the new workflow gets its properties
    ''' dialog; Update sends 'H', which UpdateGraphicsProp treats as a save without a dialog.
    ''' </summary>
    Private Sub btnSaveWF_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSaveWF.ItemClick
        Try
            btnAddStep.Down = False : btnArrow.Down = True
            If opMode = OpenMode.Insert Then
                WebBrowser1.Document.InvokeScript("GetGraphicsProp", {"S"})
            Else
                WebBrowser1.Document.InvokeScript("GetGraphicsProp", {"H"})
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Always sends 'S', so in Update mode the properties dialog is shown. LoadGraphicsProp enables
    ''' this button only in Update mode.
    ''' </summary>
    Private Sub btnEditWF_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditWF.ItemClick
        Try
            btnAddStep.Down = False : btnArrow.Down = True
            WebBrowser1.Document.InvokeScript("GetGraphicsProp", {"S"})
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' One handler for all four move buttons. Each button's Tag is passed unchanged to MoveObject
    ''' on the page.
    ''' </summary>
    Private Sub btnMoveRight_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMoveRight.ItemClick, btnMoveLeft.ItemClick, btnMoveUp.ItemClick, btnMoveDown.ItemClick
        Try
            btnAddStep.Down = False : btnArrow.Down = True
            WebBrowser1.Document.InvokeScript("MoveObject", {e.Item.Tag})
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
