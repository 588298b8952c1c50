' Models workflow designs and running instances on the shared row-mapping helpers. Each class's
' single-value interface properties are its table's columns, read with FillFromRow and written
' with SaveObject, and new keys come from NextID. Workflow loads its WFMASTER row and, through
' WFSteps.Fill, each step with its transitions; ValidateWorkFlow and ActedParticipated walk that
' loaded graph by MOVESTOSTEP. WFInstance.InitiateWorkflow writes an instance and its first
' process. WFUserActions.SaveUserAction records each action, waits until the transition's
' participant rule is met, runs its document actions, and completes the instance or opens the next
' process. Starts, actions, moves and endings also write names into the matching _LOG tables.
Imports GalbeRio

''' <summary>
''' The workflow model behind the interfaces of JalraVex.vb and MelranexWorkFlowLibrary.vb: a workflow
''' (WFMASTER) with its steps (WFSTEPS) and their transitions (WFSTEPTRANSITIONS), and a running
''' instance (WFINSTANCEMASTER) with one process row per step reached (WFINSTANCEDETAILS) and the
''' actions taken on it (WFUSERACTIONS). Each table's columns carry the interface's property names.
''' </summary>
Namespace MelranexWorkflow

    ''' <summary>
    ''' An object is created empty for a new design or through New(WFID), which loads the row with
    ''' all its steps. The validation and path methods work only on the loaded Steps and never read
    ''' the database.
    ''' </summary>
    Public Class Workflow
        Implements IWorkflow, IDisposable

        Public Property WFID As String Implements IWorkflow.WFID
        Public Property WFName As String Implements IWorkflow.WFName
        Public Property WFDesc As String Implements IWorkflow.WFDesc
        Public Property AvailableProfiles As String Implements IWorkflow.AvailableProfiles
        Public Property FolderTrigger As String Implements IWorkflow.FolderTrigger
        Public Property ProfileTrigger As String Implements IWorkflow.ProfileTrigger
        Public Property HideDocument As Boolean Implements IWorkflow.HideDocument
        Public Property CreatedBy As String Implements IWorkflow.CreatedBy
        Public Property TransFlagID As Integer Implements IWorkflow.TransFlagID
        Public Property TransCopyLoc As String Implements IWorkflow.TransCopyLoc
        Public Property TransMoveLoc As String Implements IWorkflow.TransMoveLoc
        Public Property TransDocNotes As String Implements IWorkflow.TransDocNotes
        Public Property TransIndexIDs As String Implements IWorkflow.TransIndexIDs
        Public Property TransIndexValues As String Implements IWorkflow.TransIndexValues
        Public Property TransSectionID As String Implements IWorkflow.TransSectionID
        Public Property TransSecTempID As String Implements IWorkflow.TransSecTempID
        Public Property TransLinkLoc As String Implements IWorkflow.TransLinkLoc
        Public Property TransRelateTo As String Implements IWorkflow.TransRelateTo
        Public Property TransRenameFile As String Implements IWorkflow.TransRenameFile
        Public Property TransEmailTemplate As String Implements IWorkflow.TransEmailTemplate
        Public Property Initiators As String Implements IWorkflow.Initiators
        Public Property Managers As String Implements IWorkflow.Managers
        Public Property AllowEditManager As Boolean Implements IWorkflow.AllowEditManager
        Public Property Watchers As String Implements IWorkflow.Watchers
        Public Property AllowEditWatcher As Boolean Implements IWorkflow.AllowEditWatcher
        Public Property IsValid As Boolean Implements IWorkflow.IsValid
        ''' <summary>
        ''' Steps is a list, so ColumnsOf leaves it out of the WFMASTER columns. Saving the workflow
        ''' never saves its steps; each goes through WFSteps.SaveSteps.
        ''' </summary>
        Public Property Steps As List(Of WFSteps) = New List(Of WFSteps) Implements IWorkflow.Steps
        Public Property CTransFlagID As Integer Implements IWorkflow.CTransFlagID
        Public Property CTransCopyLoc As String Implements IWorkflow.CTransCopyLoc
        Public Property CTransMoveLoc As String Implements IWorkflow.CTransMoveLoc
        Public Property CTransDocNotes As String Implements IWorkflow.CTransDocNotes
        Public Property CTransIndexIDs As String Implements IWorkflow.CTransIndexIDs
        Public Property CTransIndexValues As String Implements IWorkflow.CTransIndexValues
        Public Property CTransSectionID As String Implements IWorkflow.CTransSectionID
        Public Property CTransSecTempID As String Implements IWorkflow.CTransSecTempID
        Public Property CTransLinkLoc As String Implements IWorkflow.CTransLinkLoc
        Public Property CTransRelateTo As String Implements IWorkflow.CTransRelateTo
        Public Property CTransRenameFile As String Implements IWorkflow.CTransRenameFile
        Public Property CTransEmailTemplate As String Implements IWorkflow.CTransEmailTemplate
        Public Property TransDesc As String Implements IWorkflow.TransDesc
        Public Property CTransDesc As String Implements IWorkflow.CTransDesc
        Public Property TRANSEXPORT As String Implements IWorkflow.TRANSEXPORT
        Public Property CTRANSEXPORT As String Implements IWorkflow.CTRANSEXPORT
        Public Property WFLOCATIONSIZE As String Implements IWorkflow.WFLOCATIONSIZE
        Public Property USEDESIGNER As Boolean Implements IWorkflow.USEDESIGNER
        Public Property APPENDCOMMENTS As Boolean Implements IWorkflow.APPENDCOMMENTS
        Public Property TRANSCONVERTTOPDF As Boolean Implements IWorkflow.TRANSCONVERTTOPDF
        Public Property CTRANSCONVERTTOPDF As Boolean Implements IWorkflow.CTRANSCONVERTTOPDF
        Public Property DONOTSENDEMAIL As Boolean Implements IWorkflow.DONOTSENDEMAIL
        ''' <summary>
        ''' These three are not part of IWorkflow, so SaveObject never writes them. FillFromRow
        ''' fills a string one only from a column of the same name.
        ''' </summary>
        Public Property DeletedSteps As New List(Of WFSteps)
        Public Property InitiatorsNameList As String
        Public Property ManagersNameList As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' With no WFMASTER row for WFID the object stays empty, Steps included, and no error is
        ''' raised.
        ''' </summary>
        Public Sub New(ByVal WFID As String)
            GetWorkflowDetails(WFID)
        End Sub

        ''' <summary>Loads the workflow row with its steps and their transitions, in order.</summary>
        Public Sub GetWorkflowDetails(ByVal WFID As String)
            Try
                Dim dt As DataTable = QueryTable("SELECT * FROM WFMASTER WHERE WFID=@WFID", "WFID", WFID)
                ' An unknown WFID leaves every property, Steps and DeletedSteps as they were, so
                ' an object reused for another id keeps its previous workflow.
                If dt.Rows.Count = 0 Then Exit Sub
                FillFromRow(Me, dt.Rows(0))
                ' Both lists are replaced, not cleared. A list that a caller still holds keeps the
                ' old steps, and any unsaved edits in this object are dropped.
                Steps = New List(Of WFSteps)
                DeletedSteps = New List(Of WFSteps)
                ' Fill runs one more query per step for its transitions. ORDER BY ORDERNO keeps
                ' Steps in the designer's sequence.
                For Each dr As DataRow In QueryTable("SELECT * FROM WFSTEPS WHERE WFID=@WFID ORDER BY ORDERNO", "WFID", WFID).Rows
                    Dim objStep As New WFSteps
                    objStep.Fill(dr)
                    ' This is set after Fill, so the master row's name wins over whatever Fill put
                    ' into WFNAME.
                    objStep.WFNAME = WFName
                    Steps.Add(objStep)
                Next
            Catch ex As Exception
                ' The error is always logged. It is rethrown only when show_error is True;
                ' otherwise the caller gets an object filled up to the point of failure.
                WriteLog(ex.ToString)
                If show_error Then Throw
            End Try
        End Sub

        ''' <summary>DropdownFormat gives WFID and WFNAME of every workflow; the other formats every column.</summary>
        Public Function GetWorkflowData(Optional ByVal format As DataFillFormat = DataFillFormat.DropdownFormat) As DataTable
            If format = DataFillFormat.DropdownFormat Then Return objDB.cmdDataTable("SELECT WFID,WFNAME FROM WFMASTER ORDER BY WFNAME")
            ' Any format other than DropdownFormat gets every column plus CREATEDBYNAME. The outer
            ' join keeps workflows whose CREATEDBY has no USERMASTER row, with a null name.
            Return objDB.cmdDataTable("SELECT W.*,U.USERNAME AS CREATEDBYNAME FROM WFMASTER W LEFT OUTER JOIN USERMASTER U ON U.USERID=W.CREATEDBY ORDER BY W.WFNAME")
        End Function

        Public Function SaveWorkflow(ByVal mode As SaveMode, ByRef objWF As Workflow) As Boolean
            Try
                ' On insert, an empty, Nothing or "-1" WFID gets the next WF key: with WF00000012
                ' the highest, NextID returns WF00000013. A second call before saving gives
                ' WF00000014, because NextID remembers what it handed out. objWF is ByRef, so the
                ' caller sees the new id.
                If mode = SaveMode.Insert AndAlso ((objWF.WFID & "") = "" OrElse objWF.WFID = "-1") Then objWF.WFID = NextID("WFMASTER", "WFID", "WF", 8)
                If mode = SaveMode.Delete Then
                    ' Transitions are deleted first because they are found through the workflow's
                    ' WFSTEPS rows. Deleting the steps first would leave the subquery nothing to
                    ' match.
                    Execute("DELETE FROM WFSTEPTRANSITIONS WHERE STEPID IN (SELECT STEPID FROM WFSTEPS WHERE WFID=@WFID)", "WFID", objWF.WFID)
                    Execute("DELETE FROM WFSTEPS WHERE WFID=@WFID", "WFID", objWF.WFID)
                End If
                ' Insert writes every scalar IWorkflow property, WFID included. Update sets all of
                ' them but WFID and finds the row by it. Delete removes the master row last, after
                ' its steps and transitions.
                SaveObject("WFMASTER", "WFID", objWF, GetType(IWorkflow), mode)
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks the design. On a fault, Reason gets a three-character code and the step names:
        ''' WF♠ no step, SI♠ steps without a transition, IV♠ steps no transition leads to from the
        ''' first step, CW♠ no transition completes the workflow.
        ''' </summary>
        Public Function ValidateWorkFlow(ByRef Reason As String) As Boolean
            ' Reason is cleared first, so it is empty when the method returns True. Each check
            ' returns at the first fault, and later checks do not run.
            Reason = ""
            If Steps.Count = 0 Then Reason = "WF♠" : Return False
            ' A step with no transition at all is a dead end, even when another step leads to it.
            Dim lstNoTrans As List(Of String) = Steps.Where(Function(s) s.STEPTRANSITIONS.Count = 0).Select(Function(s) s.STEPNAME).ToList
            If lstNoTrans.Count > 0 Then Reason = "SI♠" & String.Join(", ", lstNoTrans) : Return False
            Dim reached As New List(Of String)
            Dim todo As New Queue(Of WFSteps)
            ' The walk starts at the lowest ORDERNO; OrderBy keeps list order among steps with
            ' equal numbers.
            Dim first As WFSteps = Steps.OrderBy(Function(s) s.ORDERNO).First
            todo.Enqueue(first) : reached.Add(first.STEPID)
            ' This is a breadth-first walk over MOVESTOSTEP. The reached list keeps a loop from
            ' being walked twice. A MOVESTOSTEP that names no loaded step, such as the empty
            ' target of a completing transition, is passed over.
            While todo.Count > 0
                For Each t As WFStepTransitions In todo.Dequeue.STEPTRANSITIONS
                    Dim nxt As WFSteps = Steps.Find(Function(s) s.STEPID = t.MOVESTOSTEP)
                    If nxt IsNot Nothing AndAlso Not reached.Contains(nxt.STEPID) Then reached.Add(nxt.STEPID) : todo.Enqueue(nxt)
                Next
            End While
            ' Example: A (order 1) moves to B; B has one transition back to A and one that
            ' completes the workflow; C moves to B. Every step has a transition, but nothing leads
            ' to C, so Reason becomes "IV♠C".
            Dim lstUnreached As List(Of String) = Steps.Where(Function(s) Not reached.Contains(s.STEPID)).Select(Function(s) s.STEPNAME).ToList
            If lstUnreached.Count > 0 Then Reason = "IV♠" & String.Join(", ", lstUnreached) : Return False
            ' At least one transition in the whole design must have COMPLETESWF set. An empty
            ' MOVESTOSTEP does not count here, although SaveUserAction also completes an instance
            ' on one.
            If Not Steps.Any(Function(s) s.STEPTRANSITIONS.Any(Function(t) t.COMPLETESWF)) Then Reason = "CW♠" : Return False
            Return True
        End Function

        Public Function GetAvailableWorkflow(ByVal ProfileID As String, ByVal UserID As String) As DataTable
            ' Parameter names and values are paired by position in the two lists.
            Return objDB.storeProcedureDataTable("WF_GETAVAILABLEWORKFLOWS", New ArrayList From {"PROFILEID", "USERID"}, New ArrayList From {ProfileID, UserID})
        End Function

        ''' <summary>The instances that hold the document, as INSTANCEID and WFINSTANCE (name and number).</summary>
        Public Function GetWorkflowByFileID(ByVal FileID As String) As DataTable
            ' DOCIDS is matched as text anywhere in the stored list. The newest instance comes
            ' first, and WFINSTANCE reads like "Approval (42)".
            Return QueryTable("SELECT I.INSTANCEID, W.WFNAME + ' (' + CONVERT(VARCHAR(10),I.INSTANCEID) + ')' AS WFINSTANCE FROM WFINSTANCEMASTER I INNER JOIN WFMASTER W ON W.WFID=I.WFID WHERE I.DOCIDS LIKE '%' + @FILEID + '%' ORDER BY I.INSTANCEID DESC", "FILEID", FileID)
        End Function

        ''' <summary>
        ''' True when the target step comes before the current one, so its participants have
        ''' already acted when the transition moves back to it.
        ''' </summary>
        Public Function ActedParticipated(ByVal objStep As WFSteps, ByVal objToStep As WFSteps) As Boolean
            ' The walk goes forward from the target step; if the current step can be reached from
            ' there, the target lies upstream. Example: A moves to B, B to C, and C back to A.
            ' ActedParticipated(C, A) queues A, then B, and B's transition to C returns True.
            Dim reached As New List(Of String) From {objToStep.STEPID}
            Dim todo As New Queue(Of String)(reached)
            While todo.Count > 0
                Dim strID As String = todo.Dequeue
                Dim cur As WFSteps = Steps.Find(Function(s) s.STEPID = strID)
                ' A MOVESTOSTEP that names no step in the loaded Steps ends that branch. Steps
                ' must be loaded first, or every call returns False.
                If cur Is Nothing Then Continue While
                For Each t As WFStepTransitions In cur.STEPTRANSITIONS
                    If t.MOVESTOSTEP = objStep.STEPID Then Return True
                    ' Empty targets are skipped and each id is queued once, so a loop that never
                    ' comes back to the current step ends with False.
                    If (t.MOVESTOSTEP & "") <> "" AndAlso Not reached.Contains(t.MOVESTOSTEP) Then reached.Add(t.MOVESTOSTEP) : todo.Enqueue(t.MOVESTOSTEP)
                Next
            End While
            Return False
        End Function

        ''' <summary>True when the user, or a group the user is in, is among the initiators.</summary>
        Public Function IsValidInitiator(ByVal UserID As String) As Boolean
            ' Initiators holds comma-separated user or group ids, compared exactly after trimming.
            Dim lstIDs As List(Of String) = (Initiators & "").Split(","c).Select(Function(s) s.Trim).ToList
            If lstIDs.Contains(UserID) Then Return True
            ' Otherwise each group the user belongs to in USERGROUP is checked against the same
            ' list.
            For Each dr As DataRow In QueryTable("SELECT GROUPID FROM USERGROUP WHERE USERID=@USERID", "USERID", UserID).Rows
                If lstIDs.Contains(CStr(dr(0)).Trim) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Runs the automatic transition of every open instance on the document whose current step
        ''' waits for a digital signature: the AUTOTRANSTO transition, or a cancel.
        ''' </summary>
        Public Sub ActionWhenDocumentDigitallySigned(ByVal FileFolderID As String, ByVal UserID As String)
            Try
                ' Only instances that are neither completed nor cancelled, and whose current step
                ' has automatic transition on with the Digitalsigned flag, are picked. DbValue
                ' sends the enum as its number.
                For Each dr As DataRow In QueryTable("SELECT I.INSTANCEID FROM WFINSTANCEMASTER I INNER JOIN WFSTEPS S ON S.STEPID=I.CURRENTSTEP WHERE I.COMPLETED=0 AND I.CANCELLED=0 AND I.DOCIDS LIKE '%' + @FFID + '%' AND S.ENABLEAUTOTRANSITION=1 AND S.AUTOTRANSFLG=@FLG", "FFID", FileFolderID, "FLG", AutomaticTransitionFlag.Digitalsigned).Rows
                    ' Each instance is loaded whole, with its processes and actions, and its
                    ' current step is read again by id.
                    Dim objInst As New WFInstance(CInt(dr(0)))
                    Dim objStep As New WFSteps(objInst.CurrentStep)
                    If objStep.AUTOTRANSMODE = AutomaticTransitionMode.CancelWorkFlow Then
                        ' The cancel path leaves the instance's own Comments in place, and
                        ' CancelledWorkflow writes them back.
                        objInst.CancellationType = WFCompletion_Cancel_Type.DigitalSign
                        objInst.CancelledBy = UserID
                        objInst.CancelledWorkflow()
                    Else
                        ' The signer acts on the instance's current process through the step's
                        ' AUTOTRANSTO transition, so that transition's participant rule still
                        ' applies.
                        Dim objAction As New WFUserActions With {.ProcessID = objInst.ProcessID, .ActionBy = UserID, .TransID = objStep.AUTOTRANSTO}
                        ' The instance's Participants serve both as the count for an
                        ' all-participants rule and as the assignees of the next step.
                        objAction.SaveUserAction(WFAssignType.Digitalsign, objInst.InstanceID, WFCompletion_Cancel_Type.DigitalSign, objInst.CurrentStep, objInst.Participants, objInst.Participants)
                    End If
                Next
            Catch ex As Exception
                WriteLog(ex.ToString)
                ' An error stops the remaining instances. It is rethrown only when show_error is
                ' True.
                If show_error Then Throw
            End Try
        End Sub

        ''' <summary>True while open instances run the workflow or a transition starts it next.</summary>
        Public Function CheckWorkflowReference() As Boolean
            ' WFID must be set on this object. Either an open instance or any transition naming
            ' this WFID in STARTNEXTWF makes the result True.
            Return QueryTable("SELECT 1 FROM WFINSTANCEMASTER WHERE WFID=@WFID AND COMPLETED=0 AND CANCELLED=0 UNION ALL SELECT 1 FROM WFSTEPTRANSITIONS WHERE STARTNEXTWF=@WFID", "WFID", WFID).Rows.Count > 0
        End Function

        ''' <summary>The steps an instance has reached, as PROCESSID and STEPNAME.</summary>
        Public Function GetWorkflowStepsByInstance(ByVal InstanceID As Integer) As DataTable
            ' Step names come from the log column, so a step renamed later still shows the name it
            ' had. PROCESSID order is the order the steps were reached, because NextID hands out
            ' rising numbers.
            Return QueryTable("SELECT PROCESSID,STEPNAME_LOG AS STEPNAME FROM WFINSTANCEDETAILS WHERE INSTANCEID=@ID ORDER BY PROCESSID", "ID", InstanceID)
        End Function

        Public Function GetWorkflowStepParticipantsReport(ByVal ProcessID As Integer) As DataSet
            Dim ds As New DataSet
            ' The DataSet holds just this one table, in the order the actions were saved.
            ds.Tables.Add(QueryTable("SELECT TRANSITIONNAME_LOG AS TRANSITIONNAME,ACTIONBY_LOG AS ACTIONBYFULLNAME,ACTIONDATE,COMMENTS FROM WFUSERACTIONS WHERE PROCESSID=@ID ORDER BY USERACTIONID", "ID", ProcessID))
            Return ds
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Besides its WFSTEPS columns, a step carries its loaded transitions. DELETEDSTEPTRANSITIONS
    ''' and STEPNODETOOLTIP are outside IWFSteps, so they are never saved.
    ''' </summary>
    <Serializable> Public Class WFSteps
        Implements IWFSteps, IDisposable

        Public Property STEPID As String Implements IWFSteps.STEPID
        Public Property WFID As String Implements IWFSteps.WFID
        Public Property ORDERNO As Short Implements IWFSteps.ORDERNO
        Public Property STEPNAME As String Implements IWFSteps.STEPNAME
        Public Property STEPINSTRUCTIONS As String Implements IWFSteps.STEPINSTRUCTIONS
        Public Property REFDOCIDS As String Implements IWFSteps.REFDOCIDS
        Public Property REFDOCNAMES As String Implements IWFSteps.REFDOCNAMES
        Public Property PARTICIPANTS As String Implements IWFSteps.PARTICIPANTS
        Public Property PARTICIPANTSLIST As String Implements IWFSteps.PARTICIPANTSLIST
        Public Property DUEBY As Short Implements IWFSteps.DUEBY
        Public Property ENABLENOTIFICATION As Boolean Implements IWFSteps.ENABLENOTIFICATION
        Public Property REMINDERTO As String Implements IWFSteps.REMINDERTO
        Public Property REMINDERSUBJECT As String Implements IWFSteps.REMINDERSUBJECT
        Public Property REMINDBEFORE As Short Implements IWFSteps.REMINDBEFORE
        Public Property REMINDUNIT As ReminderUnit Implements IWFSteps.REMINDUNIT
        Public Property REMINDERMESSAGE As String Implements IWFSteps.REMINDERMESSAGE
        Public Property PREVENTDELEGATE As Boolean Implements IWFSteps.PREVENTDELEGATE
        Public Property ENABLEAUTOTRANSITION As Boolean Implements IWFSteps.ENABLEAUTOTRANSITION
        Public Property AUTOTRANSFLG As AutomaticTransitionFlag Implements IWFSteps.AUTOTRANSFLG
        Public Property AUTOTRANSDAYS As Short Implements IWFSteps.AUTOTRANSDAYS
        Public Property AUTOTRANSINDEXES As String Implements IWFSteps.AUTOTRANSINDEXES
        Public Property AUTOTRANSINDEXES_LOG As String Implements IWFSteps.AUTOTRANSINDEXES_LOG
        Public Property AUTOTRANSINDEXVAL As String Implements IWFSteps.AUTOTRANSINDEXVAL
        Public Property AUTOTRANSINDEXCONDITION As AutomaticTransitionCondition Implements IWFSteps.AUTOTRANSINDEXCONDITION
        Public Property AUTOTRANSMODE As AutomaticTransitionMode Implements IWFSteps.AUTOTRANSMODE
        Public Property AUTOTRANSTONAME As String Implements IWFSteps.AUTOTRANSTONAME
        Public Property AUTOTRANSTO As String Implements IWFSteps.AUTOTRANSTO
        Public Property OVERDUEACTIONDAYS As Short Implements IWFSteps.OVERDUEACTIONDAYS
        Public Property OVERDUENOTIFYTO As String Implements IWFSteps.OVERDUENOTIFYTO
        Public Property OVERDUESUBJECT As String Implements IWFSteps.OVERDUESUBJECT
        Public Property OVERDUEMESSAGE As String Implements IWFSteps.OVERDUEMESSAGE
        ''' <summary>
        ''' STEPTRANSITIONS is a list, so it is not a WFSTEPS column; transitions are saved one by
        ''' one through SaveTransitions.
        ''' </summary>
        Public Property STEPTRANSITIONS As List(Of WFStepTransitions) = New List(Of WFStepTransitions) Implements IWFSteps.STEPTRANSITIONS
        Public Property TRANSTYPE As String Implements IWFSteps.TRANSTYPE
        Public Property WFNAME As String Implements IWFSteps.WFNAME
        Public Property ENABLEOVERDUENOTIFICATION As Boolean Implements IWFSteps.ENABLEOVERDUENOTIFICATION
        Public Property DUETIME As String Implements IWFSteps.DUETIME
        Public Property BEFOREDUETIME As String Implements IWFSteps.BEFOREDUETIME
        Public Property AFTERDUETIME As String Implements IWFSteps.AFTERDUETIME
        Public Property NOACTIONDUETIME As String Implements IWFSteps.NOACTIONDUETIME
        Public Property ALLOWEDITPARTICIPANTS As Boolean Implements IWFSteps.ALLOWEDITPARTICIPANTS
        Public Property STEPLOCATIONSIZE As String Implements IWFSteps.STEPLOCATIONSIZE
        Public Property ALLOWEDITDUEDATE As Boolean Implements IWFSteps.ALLOWEDITDUEDATE
        Public Property AUTOTRANSELSE As String Implements IWFSteps.AUTOTRANSELSE
        Public Property BLOCKNOTIFICATION As Boolean Implements IWFSteps.BLOCKNOTIFICATION
        Public Property DUEREMINDERNOOFTIMES As Short Implements IWFSteps.DUEREMINDERNOOFTIMES
        Public Property DUEREMINDERNOOFDAYS As Short Implements IWFSteps.DUEREMINDERNOOFDAYS
        Public Property DELETEDSTEPTRANSITIONS As New List(Of WFStepTransitions)
        Public Property STEPNODETOOLTIP As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal StepID As String)
            Dim dt As DataTable = QueryTable("SELECT * FROM WFSTEPS WHERE STEPID=@STEPID", "STEPID", StepID)
            ' An unknown id leaves only STEPID set: an empty name and instructions, DUEBY 0 and no
            ' transitions. InitiateWorkflow and SaveUserAction then use exactly those values.
            If dt.Rows.Count > 0 Then Fill(dt.Rows(0)) Else Me.STEPID = StepID
        End Sub

        Friend Sub Fill(ByVal dr As DataRow)
            FillFromRow(Me, dr)
            TRANSTYPE = "X" ' a stored step: the editors mark it "E" when changed, "N" only new ones
            STEPTRANSITIONS = New List(Of WFStepTransitions)
            ' The list is replaced on every Fill, so refilling a step drops transitions added in
            ' memory.
            For Each drT As DataRow In QueryTable("SELECT * FROM WFSTEPTRANSITIONS WHERE STEPID=@STEPID ORDER BY ORDERNO", "STEPID", STEPID).Rows
                Dim objTrans As New WFStepTransitions
                FillFromRow(objTrans, drT)
                ' Transitions loaded here get their step's mark. Ones loaded through
                ' WFStepTransitions.New(TransID) keep TRANSTYPE from their row.
                objTrans.TRANSTYPE = "X"
                STEPTRANSITIONS.Add(objTrans)
            Next
        End Sub

        ''' <summary>The workflow's steps with their transitions, or only the step StepID.</summary>
        Public Function GetWFSteps(ByVal WFID As String, Optional ByVal StepID As String = Nothing) As List(Of WFSteps)
            Dim lst As New List(Of WFSteps)
            ' A StepID of Nothing becomes NULL through DbValue, so "@STEPID IS NULL" lets every
            ' step of the workflow through. Any other value returns at most that one step.
            For Each dr As DataRow In QueryTable("SELECT * FROM WFSTEPS WHERE WFID=@WFID AND (@STEPID IS NULL OR STEPID=@STEPID) ORDER BY ORDERNO", "WFID", WFID, "STEPID", StepID).Rows
                Dim objStep As New WFSteps
                objStep.Fill(dr)
                lst.Add(objStep)
            Next
            Return lst
        End Function

        Public Function GetMaxtStepID() As String
            ' Each call takes a number even if the step is never saved. After SI00000040, two
            ' calls give SI00000041 and SI00000042.
            Return NextID("WFSTEPS", "STEPID", "SI", 8)
        End Function

        ''' <summary>Saves the step row; deleting a step also deletes its transitions.</summary>
        Public Function SaveSteps(ByVal mode As SaveMode, ByRef objStep As WFSteps) As Boolean
            Try
                ' A step that already has an id, such as one taken earlier from GetMaxtStepID,
                ' keeps it on insert.
                If mode = SaveMode.Insert AndAlso (objStep.STEPID & "") = "" Then objStep.STEPID = GetMaxtStepID()
                ' The step's own transitions are deleted before its row.
                If mode = SaveMode.Delete Then Execute("DELETE FROM WFSTEPTRANSITIONS WHERE STEPID=@STEPID", "STEPID", objStep.STEPID)
                SaveObject("WFSTEPS", "STEPID", objStep, GetType(IWFSteps), mode)
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' One row of WFSTEPTRANSITIONS. TRANSNODETOOLTIP is outside IWFStepTransitions, so it is never
    ''' saved.
    ''' </summary>
    <Serializable> Public Class WFStepTransitions
        Implements IWFStepTransitions, IDisposable

        Public Property TRANSID As String Implements IWFStepTransitions.TRANSID
        Public Property STEPID As String Implements IWFStepTransitions.STEPID
        Public Property ORDERNO As Short Implements IWFStepTransitions.ORDERNO
        Public Property ACTIONNAME As String Implements IWFStepTransitions.ACTIONNAME
        Public Property MOVESTOSTEP As String Implements IWFStepTransitions.MOVESTOSTEP
        Public Property COMPLETESWF As Boolean Implements IWFStepTransitions.COMPLETESWF
        Public Property ADDNOTIFYTO As String Implements IWFStepTransitions.ADDNOTIFYTO
        Public Property ADDNOTIFYTONONMEMBER As String Implements IWFStepTransitions.ADDNOTIFYTONONMEMBER
        Public Property SUBJECT As String Implements IWFStepTransitions.SUBJECT
        Public Property MESSAGE As String Implements IWFStepTransitions.MESSAGE
        Public Property REQPASSWORD As Boolean Implements IWFStepTransitions.REQPASSWORD
        Public Property PREVENTATTACHDOC As Boolean Implements IWFStepTransitions.PREVENTATTACHDOC
        Public Property TRANSOCCURSWHEN As TransOccursWhen Implements IWFStepTransitions.TRANSOCCURSWHEN
        Public Property PARTICIPANTCOUNT As Short Implements IWFStepTransitions.PARTICIPANTCOUNT
        Public Property TRANSFLAGID As Integer Implements IWFStepTransitions.TRANSFLAGID
        Public Property TRANSCOPYLOC As String Implements IWFStepTransitions.TRANSCOPYLOC
        Public Property TRANSMOVELOC As String Implements IWFStepTransitions.TRANSMOVELOC
        Public Property TRANSDOCNOTES As String Implements IWFStepTransitions.TRANSDOCNOTES
        Public Property TRANSINDEXIDS As String Implements IWFStepTransitions.TRANSINDEXIDS
        Public Property TRANSINDEXVALUES As String Implements IWFStepTransitions.TRANSINDEXVALUES
        Public Property TransSectionID As String Implements IWFStepTransitions.TransSectionID
        Public Property TransSecTempID As String Implements IWFStepTransitions.TransSecTempID
        Public Property TransLinkLoc As String Implements IWFStepTransitions.TransLinkLoc
        Public Property TransRelateTo As String Implements IWFStepTransitions.TransRelateTo
        Public Property TransRenameFile As String Implements IWFStepTransitions.TransRenameFile
        Public Property TransEmailTemplate As String Implements IWFStepTransitions.TransEmailTemplate
        Public Property TRANSTYPE As String Implements IWFStepTransitions.TRANSTYPE
        Public Property NEXTSTEP As String Implements IWFStepTransitions.NEXTSTEP
        Public Property ATTACHWFDOC As Boolean Implements IWFStepTransitions.ATTACHWFDOC
        Public Property RELATEATTACHEDDOC As Boolean Implements IWFStepTransitions.RELATEATTACHEDDOC
        Public Property STARTNEXTWF As String Implements IWFStepTransitions.STARTNEXTWF
        Public Property DIGITALLYSIGN As Boolean Implements IWFStepTransitions.DIGITALLYSIGN
        Public Property SIGNATUREVISIBILITY As Boolean Implements IWFStepTransitions.SIGNATUREVISIBILITY
        Public Property SIGNATURELOCATION As SignatureLocation Implements IWFStepTransitions.SIGNATURELOCATION
        Public Property ASSIGNTOPREVPARTICIPANT As Boolean Implements IWFStepTransitions.ASSIGNTOPREVPARTICIPANT
        Public Property TRANSLOCATIONSIZE As String Implements IWFStepTransitions.TRANSLOCATIONSIZE
        Public Property TRANSTOSTEPPOINTS As String Implements IWFStepTransitions.TRANSTOSTEPPOINTS
        Public Property STEPTOTRANSPOINTS As String Implements IWFStepTransitions.STEPTOTRANSPOINTS
        Public Property TRANSTOSTEPPINS As String Implements IWFStepTransitions.TRANSTOSTEPPINS
        Public Property STEPTOTRANSPINS As String Implements IWFStepTransitions.STEPTOTRANSPINS
        Public Property WFENDLOCATIONSIZE As String Implements IWFStepTransitions.WFENDLOCATIONSIZE
        Public Property TransDesc As String Implements IWFStepTransitions.TransDesc
        Public Property TRANSEXPORT As String Implements IWFStepTransitions.TRANSEXPORT
        Public Property MANDATORYINDEX As String Implements IWFStepTransitions.MANDATORYINDEX
        Public Property REQCOMMENTS As Boolean Implements IWFStepTransitions.REQCOMMENTS
        Public Property TRANSCONVERTTOPDF As Boolean Implements IWFStepTransitions.TRANSCONVERTTOPDF
        Public Property EXTINCLUDEWFDETAILS As Boolean Implements IWFStepTransitions.EXTINCLUDEWFDETAILS

        Public Enum OpenMode
            Add
            Edit
        End Enum

        Public Property TRANSNODETOOLTIP As String

        ''' <summary>For "any n participants": n must be at least 1 and at most the step's participants.</summary>
        Public Sub New()
        End Sub

        ' A transition loaded by its id (as the web client's REST workflow service opens one).
        Public Sub New(ByVal TransID As String)
            Dim dt As DataTable = QueryTable("SELECT * FROM WFSTEPTRANSITIONS WHERE TRANSID=@TRANSID", "TRANSID", TransID)
            ' An unknown id leaves only TRANSID set: no MOVESTOSTEP, COMPLETESWF False and the
            ' enum's default rule. Once its rule lets an action through, SaveUserAction with such
            ' a TransID completes the instance.
            If dt.Rows.Count > 0 Then FillFromRow(Me, dt.Rows(0)) Else Me.TRANSID = TransID
        End Sub

        Public Function ValidateParticipantCount(ByRef objStep As WFSteps) As Boolean
            ' Counts the non-blank comma entries: "U1, U2,,G3" gives 3, so a PARTICIPANTCOUNT of 2
            ' passes and 0 or 4 fails. A group id counts as one entry.
            Dim intCount As Integer = (objStep.PARTICIPANTS & "").Split(","c).Count(Function(s) s.Trim <> "")
            Return PARTICIPANTCOUNT >= 1 AndAlso PARTICIPANTCOUNT <= intCount
        End Function

        ''' <summary>
        ''' The "all participants" and "any participant" rules can't be mixed among the transitions
        ''' of one step; in Edit mode this transition's own entry is skipped.
        ''' </summary>
        Public Function ValidateTransOccur(ByRef objStep As WFSteps, ByVal mode As OpenMode) As Boolean
            Dim strID As String = TRANSID
            For Each t As WFStepTransitions In objStep.STEPTRANSITIONS
                ' In Edit mode this transition is already in the list under its own TRANSID, and
                ' it would otherwise be compared with itself.
                If mode = OpenMode.Edit AndAlso t.TRANSID = strID Then Continue For
                ' A sibling passes when it uses XParticipants or this transition's own rule.
                ' Example: a sibling set to AllParticipants makes an XParticipants transition
                ' fail, while an AllParticipants transition beside an XParticipants sibling
                ' passes.
                If t.TRANSOCCURSWHEN <> TransOccursWhen.XParticipants AndAlso t.TRANSOCCURSWHEN <> TRANSOCCURSWHEN Then Return False
            Next
            Return True
        End Function

        Public Function GetMaxTransitionID() As String
            ' Returns TI plus eight digits, reserved in memory the same way as step ids.
            Return NextID("WFSTEPTRANSITIONS", "TRANSID", "TI", 8)
        End Function

        Public Function SaveTransitions(ByVal mode As SaveMode, ByRef objTrans As WFStepTransitions) As Boolean
            Try
                ' Only an empty TRANSID is replaced on insert. Update writes every scalar column
                ' except TRANSID and finds the row by it.
                If mode = SaveMode.Insert AndAlso (objTrans.TRANSID & "") = "" Then objTrans.TRANSID = GetMaxTransitionID()
                SaveObject("WFSTEPTRANSITIONS", "TRANSID", objTrans, GetType(IWFStepTransitions), mode)
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    <Serializable> Public Class WFInstance
        Implements IWFinstanceMaster, IDisposable

        Public Property InstanceID As Integer Implements IWFinstanceMaster.InstanceID
        Public Property WFID As String Implements IWFinstanceMaster.WFID
        Public Property WFname_Log As String Implements IWFinstanceMaster.WFname_Log
        Public Property DocIDs As String Implements IWFinstanceMaster.DocIDs
        Public Property DocNames_Log As String Implements IWFinstanceMaster.DocNames_Log
        Public Property Managers As String Implements IWFinstanceMaster.Managers
        Public Property Watchers As String Implements IWFinstanceMaster.Watchers
        Public Property CurrentStep As String Implements IWFinstanceMaster.CurrentStep
        Public Property CurrentStepName As String Implements IWFinstanceMaster.CurrentStepName
        Public Property TriggerType As WFTriggerType Implements IWFinstanceMaster.TriggerType
        Public Property TriggeredBy As String Implements IWFinstanceMaster.TriggeredBy
        ''' <summary>
        ''' These dates are nullable; an unset one reaches the database as NULL through DbValue.
        ''' </summary>
        Public Property InitiateDate As Date? Implements IWFinstanceMaster.InitiateDate
        Public Property Completed As Boolean Implements IWFinstanceMaster.Completed
        Public Property CompletedDate As Date? Implements IWFinstanceMaster.CompletedDate
        Public Property CompletionType As WFCompletion_Cancel_Type Implements IWFinstanceMaster.CompletionType
        Public Property CompletedBy As String Implements IWFinstanceMaster.CompletedBy
        Public Property Cancelled As Boolean Implements IWFinstanceMaster.Cancelled
        Public Property CancelledDate As Date? Implements IWFinstanceMaster.CancelledDate
        Public Property CancellationType As WFCompletion_Cancel_Type Implements IWFinstanceMaster.CancellationType
        Public Property CancelledBy As String Implements IWFinstanceMaster.CancelledBy
        Public Property InitiatedBy_Log As String Implements IWFinstanceMaster.InitiatedBy_Log
        Public Property Comments As String Implements IWFinstanceMaster.Comments
        Public Property InstanceComments As String Implements IWFinstanceMaster.InstanceComments
        ''' <summary>
        ''' InstanceDetails is a list, so it is not a WFINSTANCEMASTER column; its processes are
        ''' saved as WFINSTANCEDETAILS rows.
        ''' </summary>
        Public Property InstanceDetails As List(Of WFinstanceDetails) = New List(Of WFinstanceDetails) Implements IWFinstanceMaster.InstanceDetails
        ''' <summary>
        ''' ProcessID and Participants name the process the instance is at now. SaveUserAction and
        ''' UpdateCurrentParticipants move them on.
        ''' </summary>
        Public Property ProcessID As Integer Implements IWFinstanceMaster.ProcessID
        Public Property Participants As String Implements IWFinstanceMaster.Participants
        Public Property Priority As Boolean Implements IWFinstanceMaster.Priority

        Public Sub New()
        End Sub

        ''' <summary>Loads the instance with its process rows and, for each, the actions taken.</summary>
        Public Sub New(ByVal InstanceID As Integer)
            Dim dt As DataTable = QueryTable("SELECT * FROM WFINSTANCEMASTER WHERE INSTANCEID=@ID", "ID", InstanceID)
            ' InstanceID is set before the existence check, so a missing instance still carries
            ' the requested id with no details.
            Me.InstanceID = InstanceID
            If dt.Rows.Count = 0 Then Exit Sub
            FillFromRow(Me, dt.Rows(0))
            ' One query reads the processes and one more per process reads its actions. Both are
            ' in id order, which is the order they were saved.
            For Each dr As DataRow In QueryTable("SELECT * FROM WFINSTANCEDETAILS WHERE INSTANCEID=@ID ORDER BY PROCESSID", "ID", InstanceID).Rows
                Dim objDetails As New WFinstanceDetails
                FillFromRow(objDetails, dr)
                For Each drA As DataRow In QueryTable("SELECT * FROM WFUSERACTIONS WHERE PROCESSID=@ID ORDER BY USERACTIONID", "ID", objDetails.ProcessID).Rows
                    Dim objAction As New WFUserActions
                    FillFromRow(objAction, drA)
                    objDetails.UserActions.Add(objAction)
                Next
                InstanceDetails.Add(objDetails)
            Next
        End Sub

        ''' <summary>
        ''' Starts the workflow WFID on DocIDs: the instance row, and the first process, at
        ''' CurrentStep, assigned to Participants.
        ''' </summary>
        Public Function InitiateWorkflow() As Boolean
            Try
                ' The caller must set WFID, CurrentStep, DocIDs, Participants and TriggeredBy
                ' first. An unknown CurrentStep gives an empty step name and a due date of now.
                Dim objStep As New WFSteps(CurrentStep)
                ' Both keys are numeric: NextID with no prefix and one digit returns "42" after
                ' 41, and CInt turns it into 42.
                InstanceID = CInt(NextID("WFINSTANCEMASTER", "INSTANCEID", "", 1))
                ProcessID = CInt(NextID("WFINSTANCEDETAILS", "PROCESSID", "", 1))
                ' The id is quoted into the SQL with its quotes doubled. A missing workflow gives
                ' an empty name.
                WFname_Log = CStr(objDB.cmdExecuteScalar("SELECT WFNAME FROM WFMASTER WHERE WFID='" & Replace(WFID, "'", "''") & "'", True) & "")
                CurrentStepName = objStep.STEPNAME
                InitiateDate = Now
                ' the starter's name, as the log's TRIGGEREDBY and the actions' ActionBy_Log hold it (the task's history shows it)
                InitiatedBy_Log = CStr(QueryTable("SELECT ISNULL((SELECT USERNAME FROM USERMASTER WHERE USERID=@B),@B)", "B", TriggeredBy).Rows(0)(0) & "")
                ' The key is InstanceID, the exact interface property name. The insert also writes
                ' ProcessID and Participants, so the row already points at the process inserted
                ' below.
                SaveObject("WFINSTANCEMASTER", "InstanceID", Me, GetType(IWFinstanceMaster), SaveMode.Insert)
                ' the log the history pages and reports read (WFINSTANCEMASTER_LOG)
                Execute("INSERT INTO WFINSTANCEMASTER_LOG (INSTANCEID,WFID,WFNAME,DOCIDS,DOCNAMES,MANAGERS,WATCHERS,TRIGGERTYPE,TRIGGEREDBY,INITIATEDATE,COMMENTS) SELECT @I,@W,@N,@D,@DN,DBO.GETNAMELIST(@M),DBO.GETNAMELIST(@WA),@T,@B,@DT,@C",
                        "I", InstanceID, "W", WFID, "N", WFname_Log, "D", DocIDs, "DN", DocNames_Log, "M", Managers, "WA", Watchers, "T", TriggerType, "B", InitiatedBy_Log, "DT", InitiateDate, "C", Comments)
                ' The due date is now plus DUEBY days plus DUETIME read as a TimeSpan. An empty or
                ' Nothing DUETIME counts as "00:00", so DUEBY 3 gives exactly three days from now.
                ' Text that TimeSpan.Parse rejects throws into the Catch.
                Dim objDetails As New WFinstanceDetails With {
                    .ProcessID = ProcessID, .InstanceID = InstanceID, .StepID = CurrentStep, .StepName_Log = objStep.STEPNAME,
                    .StepInstructions_Log = objStep.STEPINSTRUCTIONS, .AssignedDate = Now, .DueDate = Now.AddDays(objStep.DUEBY).Add(TimeSpan.Parse(If(objStep.DUETIME = "", "00:00", objStep.DUETIME))),
                    .AssignType = WFAssignType.InitiateWF, .AssignedBy = TriggeredBy, .ParticipantList_Log = Participants, .NextParticipant = Participants}
                SaveObject("WFINSTANCEDETAILS", "ProcessID", objDetails, GetType(IWFinstanceDetails), SaveMode.Insert)
                ' The log row is written after the process row, through the same LogProcess that
                ' SaveUserAction uses.
                LogProcess(objDetails)
                ' Keeps the in-memory instance in step with what was saved.
                InstanceDetails.Add(objDetails)
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        ''' <summary>The step reached, in the log the history reads (WFINSTANCEDDETAILS_LOG: names, not ids).</summary>
        Friend Shared Sub LogProcess(ByVal objDetails As WFinstanceDetails)
            ' LogProcess is Shared so that InitiateWorkflow and SaveUserAction write their process
            ' log rows with the same columns.
            Execute("INSERT INTO WFINSTANCEDDETAILS_LOG (PROCESSID,INSTANCEID,STEPNAME,STEPINSTRUCTIONS,PARTICIPANTLIST,ASSIGNEDDATE) SELECT @P,@I,@S,@SI,DBO.GETNAMELIST(@PA),@DT",
                    "P", objDetails.ProcessID, "I", objDetails.InstanceID, "S", objDetails.StepName_Log, "SI", objDetails.StepInstructions_Log, "PA", objDetails.ParticipantList_Log, "DT", objDetails.AssignedDate)
        End Sub

        Public Function CancelledWorkflow() As Boolean
            Try
                ' CancellationType, CancelledBy and Comments must be set first. The date is the
                ' server's GETDATE(), and CancelledDate in memory is not updated.
                Execute("UPDATE WFINSTANCEMASTER SET CANCELLED=1,CANCELLEDDATE=GETDATE(),CANCELLATIONTYPE=@TYPE,CANCELLEDBY=@BY,COMMENTS=@COMMENTS WHERE INSTANCEID=@ID",
                        "TYPE", CancellationType, "BY", CancelledBy, "COMMENTS", Comments, "ID", InstanceID)
                Execute("UPDATE WFINSTANCEMASTER_LOG SET CANCELLED=1,CANCELLEDDATE=GETDATE(),CANCELLEDBY=@BY WHERE INSTANCEID=@ID", "BY", CancelledBy, "ID", InstanceID)
                ' Cancelled is set only after both updates succeed; an exception leaves it False.
                Cancelled = True
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' One process: the instance's stay at one step, with the transition that led there and the
    ''' names logged for it.
    ''' </summary>
    <Serializable> Public Class WFinstanceDetails
        Implements IWFinstanceDetails, IDisposable

        Public Property ProcessID As Integer Implements IWFinstanceDetails.ProcessID
        ''' <summary>
        ''' Chains the processes: each process opened by SaveUserAction holds the id of the one it
        ''' came from. The first process, written by InitiateWorkflow, keeps 0.
        ''' </summary>
        Public Property PrevProcessID As Integer Implements IWFinstanceDetails.PrevProcessID
        Public Property InstanceID As Integer Implements IWFinstanceDetails.InstanceID
        Public Property PrevStepID As String Implements IWFinstanceDetails.PrevStepID
        Public Property PrevStepName_Log As String Implements IWFinstanceDetails.PrevStepName_Log
        Public Property PrevStepInstructions_Log As String Implements IWFinstanceDetails.PrevStepInstructions_Log
        Public Property StepName_Log As String Implements IWFinstanceDetails.StepName_Log
        Public Property StepInstructions_Log As String Implements IWFinstanceDetails.StepInstructions_Log
        Public Property StepID As String Implements IWFinstanceDetails.StepID
        Public Property TransID As String Implements IWFinstanceDetails.TransID
        Public Property TranstionName_Log As String Implements IWFinstanceDetails.TranstionName_Log
        Public Property DelegatedTo As String Implements IWFinstanceDetails.DelegatedTo
        Public Property DelegatedBy As String Implements IWFinstanceDetails.DelegatedBy
        Public Property AssignedDate As Nullable(Of Date) Implements IWFinstanceDetails.AssignedDate
        Public Property DueDate As Nullable(Of Date) Implements IWFinstanceDetails.DueDate
        Public Property AssignType As WFAssignType Implements IWFinstanceDetails.AssignType
        Public Property AssignedBy As String Implements IWFinstanceDetails.AssignedBy
        Public Property RefDocsID_Log As String Implements IWFinstanceDetails.RefDocsID_Log
        Public Property RefDocsName_Log As String Implements IWFinstanceDetails.RefDocsName_Log
        Public Property ParticipantList_Log As String Implements IWFinstanceDetails.ParticipantList_Log
        Public Property Delegation_Log As String Implements IWFinstanceDetails.Delegation_Log
        Public Property FlagName As String Implements IWFinstanceDetails.FlagName
        Public Property CopyLocation As String Implements IWFinstanceDetails.CopyLocation
        Public Property MoveLocation As String Implements IWFinstanceDetails.MoveLocation
        Public Property DocNotes As String Implements IWFinstanceDetails.DocNotes
        Public Property IndexNames As String Implements IWFinstanceDetails.IndexNames
        Public Property IndexValues As String Implements IWFinstanceDetails.IndexValues
        Public Property AddNotifyUserList As String Implements IWFinstanceDetails.AddNotifyUserList
        Public Property Subject As String Implements IWFinstanceDetails.Subject
        Public Property Message As String Implements IWFinstanceDetails.Message
        Public Property Remindersent As Boolean Implements IWFinstanceDetails.Remindersent
        ''' <summary>
        ''' UserActions is a list, filled by WFInstance.New and never saved with the process row.
        ''' </summary>
        Public Property UserActions As List(Of WFUserActions) = New List(Of WFUserActions) Implements IWFinstanceDetails.UserActions
        Public Property NextParticipant As String Implements IWFinstanceDetails.NextParticipant

        Public Sub UpdateDueDate(ByVal ProcessID As String, ByVal DueDate As Date)
            ' ProcessID arrives as text and is converted with CInt, which throws on non-numeric
            ' text.
            Execute("UPDATE WFINSTANCEDETAILS SET DUEDATE=@DUEDATE WHERE PROCESSID=@ID", "DUEDATE", DueDate, "ID", CInt(ProcessID))
        End Sub

        Public Sub UpdateCurrentParticipants(ByVal ProcessID As String, ByVal Participants As String, ByVal ParticipantNames As String)
            Execute("UPDATE WFINSTANCEDETAILS SET NEXTPARTICIPANT=@P,PARTICIPANTLIST_LOG=@N WHERE PROCESSID=@ID", "P", Participants, "N", ParticipantNames, "ID", CInt(ProcessID))
            ' The instance row changes only when this process is its current one. For an earlier
            ' process only the process row is updated.
            Execute("UPDATE WFINSTANCEMASTER SET PARTICIPANTS=@P WHERE PROCESSID=@ID", "P", Participants, "ID", CInt(ProcessID))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' One user's action on one process. The instance moves on only through SaveUserAction.
    ''' </summary>
    <Serializable> Public Class WFUserActions
        Implements IWFuserActions, IDisposable

        Public Property UserActionID As Integer Implements IWFuserActions.UserActionID
        Public Property ProcessID As Integer Implements IWFuserActions.ProcessID
        Public Property ActionBy As String Implements IWFuserActions.ActionBy
        Public Property ActionBy_Log As String Implements IWFuserActions.ActionBy_Log
        Public Property ActionDate As Date? Implements IWFuserActions.ActionDate
        Public Property TransitionName_Log As String Implements IWFuserActions.TransitionName_Log
        Public Property TransID As String Implements IWFuserActions.TransID
        Public Property Comments As String Implements IWFuserActions.Comments
        Public Property AttachDocsID As String Implements IWFuserActions.AttachDocsID
        Public Property StepName As String Implements IWFuserActions.StepName
        Public Property UserFullname As String Implements IWFuserActions.UserFullname
        Public Property AttachDocsName_Log As String Implements IWFuserActions.AttachDocsName_Log

        Public Sub New()
        End Sub

        Public Sub New(ByVal UserActionID As Integer)
            Dim dt As DataTable = QueryTable("SELECT * FROM WFUSERACTIONS WHERE USERACTIONID=@ID", "ID", UserActionID)
            If dt.Rows.Count > 0 Then FillFromRow(Me, dt.Rows(0))
        End Sub

        ''' <summary>True when someone acted on the process, or the instance has moved past it.</summary>
        Public Function IsActionTaken(ByVal ProcessID As Integer, ByVal InstanceID As Integer) As Boolean
            ' Example: process 57 has no action yet, while the instance row already points at
            ' process 58, so the result is True. An unknown InstanceID leaves only the first test.
            Return QueryTable("SELECT 1 FROM WFUSERACTIONS WHERE PROCESSID=@P UNION ALL SELECT 1 FROM WFINSTANCEMASTER WHERE INSTANCEID=@I AND PROCESSID<>@P", "P", ProcessID, "I", InstanceID).Rows.Count > 0
        End Function

        Public Function IsUserDelegate(ByVal ProcessID As Integer, ByVal UserID As String) As Boolean
            Return QueryTable("SELECT 1 FROM WFINSTANCEDETAILS WHERE PROCESSID=@P AND DELEGATEDTO=@U", "P", ProcessID, "U", UserID).Rows.Count > 0
        End Function

        Public Function DelegateTaskTo(ByVal ProcessID As Integer, ByVal FromUser As String, ByVal ToUser As String) As Boolean
            Try
                ' A new delegation overwrites the earlier one on the process, and the log row
                ' keeps the delegate's name.
                Execute("UPDATE WFINSTANCEDETAILS SET DELEGATEDTO=@TO,DELEGATEDBY=@BY WHERE PROCESSID=@P", "TO", ToUser, "BY", FromUser, "P", ProcessID)
                Execute("UPDATE WFINSTANCEDDETAILS_LOG SET DELEGATION=DBO.GETNAMELIST(@TO) WHERE PROCESSID=@P", "TO", ToUser, "P", ProcessID)
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Records this action (ProcessID, ActionBy, TransID, Comments, AttachDocsID) and, once the
        ''' transition's TRANSOCCURSWHEN is met, completes the instance or opens the process of the
        ''' step the transition moves to, assigned to NextParticipants.
        ''' </summary>
        Public Function SaveUserAction(ByVal AssignType As WFAssignType, ByVal InstanceID As Integer, ByVal CompletionType As WFCompletion_Cancel_Type,
                                       ByVal CurrentStepID As String, ByVal Participants As String, ByVal NextParticipants As String) As Boolean
            Try
                ' TransID, ProcessID and ActionBy must be set on this object before the call. The
                ' transition and the current step are read fresh from the database.
                Dim objTrans As New WFStepTransitions(TransID)
                Dim objStep As New WFSteps(CurrentStepID)
                ' The action's key is the next number after the highest USERACTIONID.
                UserActionID = CInt(NextID("WFUSERACTIONS", "USERACTIONID", "", 1))
                ActionDate = Now
                TransitionName_Log = objTrans.ACTIONNAME
                StepName = objStep.STEPNAME
                ' An ActionBy with no USERMASTER row gives an empty name, which is also what the
                ' logs then store.
                UserFullname = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & Replace(ActionBy, "'", "''") & "'", True) & "")
                ActionBy_Log = UserFullname
                ' the attached documents' names, ♠-separated as the histories read them
                If (AttachDocsName_Log & "") = "" AndAlso (AttachDocsID & "") <> "" Then
                    ' Each attached id is looked up in CONTAINER, and a missing file adds an empty
                    ' entry. For "FL1,FL9" with only FL1 found, the result is FL1's name followed
                    ' by ♠ and nothing else.
                    AttachDocsName_Log = String.Join(ChrW(9824), (AttachDocsID & "").Split(","c).Select(Function(id) CStr(QueryTable("SELECT FILENAME FROM CONTAINER WHERE FILEID=@F", "F", id.Trim).Rows.Cast(Of DataRow).Select(Function(r) r(0)).FirstOrDefault() & "")))
                End If
                ' The row is inserted by UserActionID with every scalar IWFuserActions property,
                ' StepName and UserFullname included.
                SaveObject("WFUSERACTIONS", "UserActionID", Me, GetType(IWFuserActions), SaveMode.Insert)
                Execute("INSERT INTO WFUSERACTIONS_LOG (USERACTIONID,PROCESSID,TRANSITIONNAME,ACTIONBY,ACTIONDATE,COMMENTS,ATTACHDOCSID,ATTACHDOCSNAME) VALUES (@U,@P,@T,@B,@D,@C,@A,@AN)",
                        "U", UserActionID, "P", ProcessID, "T", TransitionName_Log, "B", ActionBy_Log, "D", ActionDate, "C", Comments, "A", AttachDocsID, "AN", AttachDocsName_Log)
                ' DAYSTAKEN is recomputed on each action, so the log shows whole days from
                ' assignment to the latest action.
                Execute("UPDATE WFINSTANCEDDETAILS_LOG SET DAYSTAKEN=DATEDIFF(DAY,ASSIGNEDDATE,GETDATE()) WHERE PROCESSID=@P", "P", ProcessID)

                ' Counts the distinct users who took this same transition on this process,
                ' including the action just saved. Actions on other transitions of the process do
                ' not count.
                Dim intActed As Integer = QueryTable("SELECT DISTINCT ACTIONBY FROM WFUSERACTIONS WHERE PROCESSID=@P AND TRANSID=@T", "P", ProcessID, "T", TransID).Rows.Count
                Select Case objTrans.TRANSOCCURSWHEN
                    Case TransOccursWhen.AllParticipants
                        ' Waits until the distinct actors reach the number of non-blank
                        ' participant entries. With "U1,U2,U3" and two actors so far it returns
                        ' True here: the action is stored and nothing moves.
                        If intActed < (Participants & "").Split(","c).Count(Function(s) s.Trim <> "") Then Return True
                    Case TransOccursWhen.XParticipants
                        ' Waits for PARTICIPANTCOUNT distinct actors: with a count of 2, the first
                        ' action returns here and the second goes on. Any other rule goes on at
                        ' the first action.
                        If intActed < objTrans.PARTICIPANTCOUNT Then Return True
                End Select

                ' Document actions run once per passing transition, before the instance completes
                ' or moves. Their errors are logged inside, and unless show_error is True the move
                ' still happens.
                RunTransitionActions(objTrans, InstanceID)
                ' An empty MOVESTOSTEP completes the instance even when COMPLETESWF is False.
                If objTrans.COMPLETESWF OrElse (objTrans.MOVESTOSTEP & "") = "" Then
                    ' The instance row records CompletionType and the acting user; the log row
                    ' gets only the flag, the date and the user.
                    Execute("UPDATE WFINSTANCEMASTER SET COMPLETED=1,COMPLETEDDATE=GETDATE(),COMPLETIONTYPE=@TYPE,COMPLETEDBY=@BY WHERE INSTANCEID=@I",
                            "TYPE", CompletionType, "BY", ActionBy, "I", InstanceID)
                    Execute("UPDATE WFINSTANCEMASTER_LOG SET COMPLETED=1,COMPLETEDDATE=GETDATE(),COMPLETEDBY=@BY WHERE INSTANCEID=@I", "BY", ActionBy, "I", InstanceID)
                    ' the next workflow (STARTNEXTWF, a WFID) starts on the instance's documents at its first step, as a trigger starts one,
                    ' triggered (BackToBack) by this workflow's name and started by the user who completed it
                    If (objTrans.STARTNEXTWF & "").Trim <> "" Then
                        ' Reads the next workflow's first step by ORDERNO, joined to this instance
                        ' for its documents and name. There is no row when that workflow has no
                        ' steps, and then nothing is started.
                        Dim dtNext As DataTable = QueryTable("SELECT TOP 1 S.STEPID,I.DOCIDS,I.DOCNAMES_LOG,I.WFNAME_LOG FROM WFSTEPS S INNER JOIN WFINSTANCEMASTER I ON I.INSTANCEID=@I WHERE S.WFID=@W ORDER BY S.ORDERNO",
                                                             "I", InstanceID, "W", objTrans.STARTNEXTWF.Trim)
                        If dtNext.Rows.Count > 0 Then
                            ' The new instance is created by the WF_STARTINSTANCE procedure, not
                            ' through InitiateWorkflow. The trigger type goes as its number, and
                            ' the documents and names come from the row read above.
                            objDB.storeProcedureNonQuery("WF_STARTINSTANCE", New ArrayList From {"WFID", "STEPID", "DOCIDS", "DOCNAMES", "TRIGGERTYPE", "TRIGGEREDBY", "BY"},
                                New ArrayList From {objTrans.STARTNEXTWF.Trim, dtNext.Rows(0)("STEPID"), dtNext.Rows(0)("DOCIDS"), dtNext.Rows(0)("DOCNAMES_LOG"), CInt(WFTriggerType.BackToBack), dtNext.Rows(0)("WFNAME_LOG"), UserFullname})
                        End If
                    End If
                Else
                    ' An unknown target id gives an empty step name and, with DUEBY 0 and no
                    ' DUETIME, a due date of now.
                    Dim objNext As New WFSteps(objTrans.MOVESTOSTEP)
                    ' The new process points back through PrevProcessID and PrevStepID and takes
                    ' its Subject and Message from the transition. Its due date is computed the
                    ' same way InitiateWorkflow computes it.
                    Dim objDetails As New WFinstanceDetails With {
                        .ProcessID = CInt(NextID("WFINSTANCEDETAILS", "PROCESSID", "", 1)), .PrevProcessID = ProcessID, .InstanceID = InstanceID,
                        .PrevStepID = CurrentStepID, .PrevStepName_Log = objStep.STEPNAME, .PrevStepInstructions_Log = objStep.STEPINSTRUCTIONS,
                        .StepID = objNext.STEPID, .StepName_Log = objNext.STEPNAME, .StepInstructions_Log = objNext.STEPINSTRUCTIONS,
                        .TransID = TransID, .TranstionName_Log = objTrans.ACTIONNAME, .AssignedDate = Now, .DueDate = Now.AddDays(objNext.DUEBY).Add(TimeSpan.Parse(If(objNext.DUETIME = "", "00:00", objNext.DUETIME))),
                        .AssignType = AssignType, .AssignedBy = ActionBy, .ParticipantList_Log = NextParticipants, .NextParticipant = NextParticipants,
                        .Subject = objTrans.SUBJECT, .Message = objTrans.MESSAGE}
                    SaveObject("WFINSTANCEDETAILS", "ProcessID", objDetails, GetType(IWFinstanceDetails), SaveMode.Insert)
                    WFInstance.LogProcess(objDetails)
                    ' The instance row is moved last, to the new step, process and participants,
                    ' so IsActionTaken and UpdateCurrentParticipants then see the new process.
                    Execute("UPDATE WFINSTANCEMASTER SET CURRENTSTEP=@S,CURRENTSTEPNAME=@N,PROCESSID=@P,PARTICIPANTS=@PA WHERE INSTANCEID=@I",
                            "S", objNext.STEPID, "N", objNext.STEPNAME, "P", objDetails.ProcessID, "PA", NextParticipants, "I", InstanceID)
                End If
                ' The result is True also for an action that is only recorded while the rule still
                ' waits.
                Return True
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then Throw
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Carries out the transition's document actions on each document of the instance, in the form the
        ''' transition designer (031 dvWFTransitionActions) stores them; an action left empty changes nothing.
        ''' A location is a folder id, or id♠subfolders (made through CREATEFOLDERPATH); subfolders and a new
        ''' name may hold &lt;&lt;Index&gt;&gt; and date/time fields, filled from each document's own values.
        ''' </summary>
        Private Sub RunTransitionActions(ByVal t As WFStepTransitions, ByVal InstanceID As Integer)
            Try
                ' DOCIDS is read again from the database, not taken from a loaded instance.
                Dim dtInst As DataTable = QueryTable("SELECT DOCIDS FROM WFINSTANCEMASTER WHERE INSTANCEID=@I", "I", InstanceID)
                If dtInst.Rows.Count = 0 Then Exit Sub
                Dim objFlag As New Flag
                ' Only trimmed ids that start with FL are handled: " FL12,FL15 " gives FL12 and
                ' FL15, and any other id is skipped.
                For Each strID As String In CStr(dtInst.Rows(0)(0) & "").Split(","c).Select(Function(s) s.Trim).Where(Function(s) s.StartsWith("FL"))
                    ' A document with no CONTAINER row is skipped. The row read here shows the
                    ' document as it was before this transition's actions, so later steps use its
                    ' original name, folder and notes.
                    Dim dr As DataRow = QueryTable("SELECT FILENAME,FOLDERID,PROFID,NOTES FROM CONTAINER WHERE FILEID=@F", "F", strID).Rows.Cast(Of DataRow).FirstOrDefault
                    If dr Is Nothing Then Continue For
                    ' A TRANSFLAGID of 0 leaves the flag alone, -1 clears it, and any other value
                    ' assigns that flag id.
                    If t.TRANSFLAGID <> 0 Then objFlag.Assign_Clear_Flag(If(t.TRANSFLAGID = -1, FlagOperation.ClearFlag, FlagOperation.AssignFlag), strID, ActionBy, Nothing, t.TRANSFLAGID)
                    If (t.TRANSINDEXIDS & "") <> "" Then
                        Dim arrIDs() As String = t.TRANSINDEXIDS.Split(","c), arrVals() As String = (t.TRANSINDEXVALUES & "").Split("♠"c)
                        For i As Integer = 0 To arrIDs.Length - 1
                            ' The old value of each listed property is removed before the
                            ' procedure stores the new ones.
                            Execute("DELETE FROM FILEPROPERTIES WHERE FILEID=@F AND PROPERTYID=@P", "F", strID, "P", arrIDs(i).Trim)
                        Next
                        ' Ids and values go as ♠-joined lists, each ending in ♠: ids "7,9" with
                        ' values "A♠B" send "7♠9♠" and "A♠B♠". The document's profile id goes
                        ' along.
                        objDB.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", New ArrayList From {"PROPERTYID", "PROPERTYVALUE", "FILEID", "PROFILEID", "USERID"},
                            New ArrayList From {String.Join("♠", arrIDs) & "♠", String.Join("♠", arrVals) & "♠", strID, dr("PROFID"), ActionBy})
                    End If
                    If (t.TRANSDOCNOTES & "") <> "" Then
                        ' The new note goes on top: the current time, the user's name and a colon,
                        ' the note text, a blank line, then the old notes. Rows whose LINKTO is
                        ' this document get the same text.
                        Execute("UPDATE CONTAINER SET NOTES=@N WHERE FILEID=@F OR LINKTO=@F", "F", strID, "N", (Now.ToString & " " & UserFullname & ":" & vbCrLf & t.TRANSDOCNOTES.Trim & vbCrLf & vbCrLf & CStr(dr("NOTES") & "").Trim).Trim)
                    End If
                    If (t.TransDesc & "") <> "" Then Execute("UPDATE CONTAINER SET FILEDESC=@D WHERE FILEID=@F", "F", strID, "D", t.TransDesc)
                    If (t.TransSecTempID & "") <> "" Then
                        ' The designer's <<CLEAR>> resets the document to the security of its
                        ' folder; any other value is stored as the new SECURITYID.
                        Execute("UPDATE CONTAINER SET SECURITYID=" & If(t.TransSecTempID = "<<CLEAR>>", "(SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERID=@FD)", "@S") & " WHERE FILEID=@F",
                                "F", strID, "S", t.TransSecTempID, "FD", dr("FOLDERID"))
                    End If
                    If (t.TransRenameFile & "") <> "" Then
                        ' Fields are filled from this document, and its own extension is kept:
                        ' "<<Ref>>" with Ref 55 on scan.pdf gives "55.pdf".
                        Dim strName As String = FillFields(t.TransRenameFile, strID).Trim & IO.Path.GetExtension(CStr(dr("FILENAME")))
                        If strName <> CStr(dr("FILENAME")) Then
                            ' A changed name is passed through DBO.FILEMAXNAME for the document's
                            ' folder before it is stored, and an unchanged one is not written at
                            ' all.
                            strName = CStr(QueryTable("SELECT DBO.FILEMAXNAME(@N,@FD)", "N", strName, "FD", dr("FOLDERID")).Rows(0)(0))
                            Execute("UPDATE CONTAINER SET FILENAME=@N,FILEMODIFIEDDATE=GETDATE() WHERE FILEID=@F", "F", strID, "N", strName)
                        End If
                    End If
                    ' A relation from the document to the TransRelateTo id is made through
                    ' NEWRELATION.
                    If (t.TransRelateTo & "") <> "" Then objDB.storeProcedureNonQuery("NEWRELATION", New ArrayList From {"SOURCE_ID", "DESTINATIONID"}, New ArrayList From {strID, t.TransRelateTo})
                    If (t.TransLinkLoc & "") <> "" Then
                        ' The name is read again, so the link shows any rename made just above.
                        Dim strName As String = CStr(QueryTable("SELECT FILENAME FROM CONTAINER WHERE FILEID=@F", "F", strID).Rows(0)(0))
                        ' The link is a new .lnk entry whose LINKTO is the document, placed in the
                        ' folder that FolderOf returns.
                        objDB.storeProcedureNonQuery("NEWFILE", New ArrayList From {"FID", "FNAME", "UID", "LINKTO"}, New ArrayList From {FolderOf(t.TransLinkLoc, strID), strName & ".lnk", ActionBy, strID})
                    End If
                    ' Copy comes first, then the move ("CUT"), each only when its location is set,
                    ' so the copy is made while the document is still in its old folder.
                    For Each arrLoc As String() In {({"COPY", t.TRANSCOPYLOC}), ({"CUT", t.TRANSMOVELOC})}
                        If (arrLoc(1) & "") = "" Then Continue For
                        Dim strDest As String = FolderOf(arrLoc(1), strID)
                        ' ISDUPLICATEBYID returns "-1" when the target folder has no clash. Any
                        ' other value is passed on as DUPLICATEFID with DUPLICATE 1 and
                        ' USERDECISION 0.
                        Dim strDup As String = CStr(QueryTable("SELECT DBO.ISDUPLICATEBYID(@F,@D)", "F", strID, "D", strDest).Rows(0)(0)).Trim
                        ' a name already in the folder gets a free one (DBO.FILEMAXNAME), as no one is asked here
                        objDB.storeProcedureNonQuery("CUTCOPYPASTE", New ArrayList From {"FFID", "OPERATION", "DESTID", "UID", "DUPLICATE", "USERDECISION", "VERSIONNOTE", "DUPLICATEFID"},
                            New ArrayList From {strID, arrLoc(0), strDest, ActionBy, If(strDup = "-1", 0, 1), 0, "", strDup})
                    Next
                    If (t.TransSectionID & "") <> "" Then
                        ' objSection stays DBNull for the designer's clear entry, so SECTIONID is
                        ' then set to NULL.
                        Dim objSection As Object = DBNull.Value
                        ' a section of the folder the document is in now; the designer's "clear section" entry is the one name in angle brackets
                        Dim objFolder As Object = QueryTable("SELECT FOLDERID FROM CONTAINER WHERE FILEID=@F", "F", strID).Rows(0)(0)
                        If Not t.TransSectionID.StartsWith("<<") Then
                            ' Two tries: a lookup that returns "-1" creates the section in that
                            ' folder, and the second lookup reads its id.
                            For intTry As Integer = 1 To 2
                                Dim arrOut As New ArrayList
                                objDB.storeProcedureNonQuery("GET_SECTIONIDBYNAME", New ArrayList From {"SECTIONNAME", "FOLDERID", "SECTIONID"}, New ArrayList From {t.TransSectionID, objFolder, ""},
                                    New ArrayList From {1, 1, 2}, arrOut, New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.VarChar}, New ArrayList From {240, 10, 10})
                                ' arrOut(0) is the SECTIONID the procedure hands back; "-1" sends
                                ' the loop on to ADDSECTION.
                                objSection = arrOut(0)
                                If CStr(objSection & "").Trim <> "-1" Then Exit For
                                objDB.storeProcedureNonQuery("ADDSECTION", New ArrayList From {"SECTIONNAME", "FID"}, New ArrayList From {t.TransSectionID, objFolder})
                            Next
                        End If
                        Execute("UPDATE CONTAINER SET SECTIONID=@S WHERE FILEID=@F", "F", strID, "S", objSection)
                    End If
                Next
            Catch ex As Exception
                ' An error ends the actions for the remaining documents. Unless show_error is
                ' True, SaveUserAction then goes on to complete or move the instance.
                WriteLog(ex.ToString)
                If show_error Then Throw
            End Try
        End Sub

        ''' <summary>The folder of a stored location (id, or id♠subfolders with fields), its subfolders made as needed.</summary>
        Private Function FolderOf(ByVal strLoc As String, ByVal FileID As String) As String
            Dim arrLoc() As String = strLoc.Split("♠"c)
            ' A bare id, or one whose subfolder part is empty or only backslashes, is returned as
            ' it is, with no folder created.
            If arrLoc.Length < 2 OrElse arrLoc(1).Trim("\"c) = "" Then Return arrLoc(0)
            Dim arrOut As New ArrayList
            ' The subfolder path, with its fields filled and outer backslashes trimmed, is created
            ' under the base folder. "10♠\A\<<Ref>>\" with Ref 55 asks for A\55 under folder 10,
            ' and the last parameter brings back the folder id.
            objDB.storeProcedureNonQuery("CREATEFOLDERPATH", New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "FOLDERIDPATH"}, New ArrayList From {FillFields(arrLoc(1), FileID).Trim("\"c), arrLoc(0), ActionBy, ""},
                New ArrayList From {1, 1, 1, 2}, arrOut, New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Char}, New ArrayList From {-1, 11, 6, 10})
            ' The returned id is trimmed so that padding in the output value does not reach the
            ' folder id used by the callers.
            Return CStr(arrOut(0)).Trim
        End Function

        ''' <summary>The designers' fields filled in: &lt;&lt;Index name&gt;&gt; with the document's value, the date and time ones with now.</summary>
        Private Shared Function FillFields(ByVal strText As String, ByVal FileID As String) As String
            For Each dr As DataRow In QueryTable("SELECT P.PROPERTYNAME,FP.PROPERTYVALUE FROM FILEPROPERTIES FP INNER JOIN PROPERTIES P ON P.PROPERTYID=FP.PROPERTYID WHERE FP.FILEID=@F", "F", FileID).Rows
                ' Index fields come first, so an index named like a date field, such as YYYY,
                ' takes its value from the document. A field naming no property of this document
                ' is left as text.
                strText = strText.Replace("<<" & CStr(dr(0)) & ">>", dr(1) & "")
            Next
            ' Tokens are replaced whole and case matters: <<mi>> gives minutes (.NET mm), <<MM>>
            ' the month, <<HH>> a 24-hour hour and <<hh>> a 12-hour one. A lower-case <<dd>> is
            ' left as it is.
            For Each kv As String() In {({"DDMMYYYY", "ddMMyyyy"}), ({"MMDDYYYY", "MMddyyyy"}), ({"YYYYMMDD", "yyyyMMdd"}), ({"HHmiss", "HHmmss"}), ({"hhmisstt", "hhmmsstt"}),
                                        ({"DDD", "ddd"}), ({"DD", "dd"}), ({"MMM", "MMM"}), ({"MM", "MM"}), ({"YYYY", "yyyy"}), ({"YY", "yy"}), ({"HH", "HH"}), ({"hh", "hh"}), ({"mi", "mm"}), ({"ss", "ss"}), ({"tt", "tt"})}
                ' Each token reads Now at its own replacement and uses the current culture's names
                ' for ddd, MMM and tt.
                strText = strText.Replace("<<" & kv(0) & ">>", Now.ToString(kv(1)))
            Next
            Return strText
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
