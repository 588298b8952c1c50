<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MelranexPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MelranexPanel))
        Me.DockPanelProfile = New DevExpress.XtraEditors.PanelControl()
        Me.pnlProfile = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNotes = New DevExpress.XtraEditors.PanelControl()
        Me.ctlDocsNote = New docNoteClass.ctlDocumentNotes()
        Me.spiltNotesTasks = New DevExpress.XtraEditors.SplitterControl()
        Me.SpiltpropertyNotes = New DevExpress.XtraEditors.SplitterControl()
        Me.pnlProperty = New DevExpress.XtraEditors.PanelControl()
        Me.grpProfile = New DevExpress.XtraEditors.GroupControl()
        Me.profProperty = New ProfileProperty.ProfileProperty()
        Me.cmdcancelprof = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdsaveprof = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlDcomentProfiles = New DevExpress.XtraEditors.PanelControl()
        Me.cmdEditProfile = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdProfile = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlTask = New DevExpress.XtraEditors.PanelControl()
        Me.ctlDocsDesc = New DocDescription.ctlDocDescription()
        CType(Me.DockPanelProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockPanelProfile.SuspendLayout()
        CType(Me.pnlProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProfile.SuspendLayout()
        CType(Me.pnlNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNotes.SuspendLayout()
        CType(Me.pnlProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProperty.SuspendLayout()
        CType(Me.grpProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProfile.SuspendLayout()
        CType(Me.pnlDcomentProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDcomentProfiles.SuspendLayout()
        CType(Me.pnlTask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTask.SuspendLayout()
        Me.SuspendLayout()
        '
        'DockPanelProfile
        '
        Me.DockPanelProfile.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.DockPanelProfile.Controls.Add(Me.pnlProfile)
        resources.ApplyResources(Me.DockPanelProfile, "DockPanelProfile")
        Me.DockPanelProfile.Name = "DockPanelProfile"
        '
        'pnlProfile
        '
        Me.pnlProfile.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlProfile.Controls.Add(Me.pnlNotes)
        Me.pnlProfile.Controls.Add(Me.spiltNotesTasks)
        Me.pnlProfile.Controls.Add(Me.SpiltpropertyNotes)
        Me.pnlProfile.Controls.Add(Me.pnlProperty)
        Me.pnlProfile.Controls.Add(Me.pnlTask)
        resources.ApplyResources(Me.pnlProfile, "pnlProfile")
        Me.pnlProfile.Name = "pnlProfile"
        '
        'pnlNotes
        '
        Me.pnlNotes.Appearance.BackColor = CType(resources.GetObject("pnlNotes.Appearance.BackColor"), System.Drawing.Color)
        Me.pnlNotes.Appearance.Options.UseBackColor = True
        Me.pnlNotes.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.pnlNotes.Controls.Add(Me.ctlDocsNote)
        resources.ApplyResources(Me.pnlNotes, "pnlNotes")
        Me.pnlNotes.Name = "pnlNotes"
        '
        'ctlDocsNote
        '
        Me.ctlDocsNote.ConnectionString = ""
        resources.ApplyResources(Me.ctlDocsNote, "ctlDocsNote")
        Me.ctlDocsNote.EnableEditButton = True
        Me.ctlDocsNote.FileFolderId = "-1"
        Me.ctlDocsNote.IsMainForm = False
        Me.ctlDocsNote.Name = "ctlDocsNote"
        Me.ctlDocsNote.Notes = ""
        Me.ctlDocsNote.OWNERID = Nothing
        Me.ctlDocsNote.SecurityID = Nothing
        Me.ctlDocsNote.strUserName = Nothing
        '
        'spiltNotesTasks
        '
        resources.ApplyResources(Me.spiltNotesTasks, "spiltNotesTasks")
        Me.spiltNotesTasks.Name = "spiltNotesTasks"
        Me.spiltNotesTasks.TabStop = False
        '
        'SpiltpropertyNotes
        '
        Me.SpiltpropertyNotes.Cursor = System.Windows.Forms.Cursors.HSplit
        resources.ApplyResources(Me.SpiltpropertyNotes, "SpiltpropertyNotes")
        Me.SpiltpropertyNotes.Name = "SpiltpropertyNotes"
        Me.SpiltpropertyNotes.TabStop = False
        '
        'pnlProperty
        '
        Me.pnlProperty.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlProperty.Controls.Add(Me.grpProfile)
        resources.ApplyResources(Me.pnlProperty, "pnlProperty")
        Me.pnlProperty.Name = "pnlProperty"
        '
        'grpProfile
        '
        Me.grpProfile.AppearanceCaption.Font = CType(resources.GetObject("grpProfile.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpProfile.AppearanceCaption.Options.UseFont = True
        Me.grpProfile.AppearanceCaption.Options.UseTextOptions = True
        Me.grpProfile.AppearanceCaption.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.grpProfile.AppearanceCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.grpProfile.Controls.Add(Me.profProperty)
        Me.grpProfile.Controls.Add(Me.cmdcancelprof)
        Me.grpProfile.Controls.Add(Me.cmdsaveprof)
        Me.grpProfile.Controls.Add(Me.pnlDcomentProfiles)
        resources.ApplyResources(Me.grpProfile, "grpProfile")
        Me.grpProfile.Name = "grpProfile"
        '
        'profProperty
        '
        Me.profProperty.AddMinusCol_Not_Tabstop = False
        Me.profProperty.AllowEdit = False
        Me.profProperty.AutoFillInheritedProps = False
        Me.profProperty.blnFoldrProf = False
        Me.profProperty.ConString = ""
        Me.profProperty.Default_ProfileID = Nothing
        Me.profProperty.Desc = Nothing
        resources.ApplyResources(Me.profProperty, "profProperty")
        Me.profProperty.DyanmicProp = False
        Me.profProperty.DynamicFileName = False
        Me.profProperty.DynamicFillingMode = ProfileProperty.ProfileProperty.FillingMode.Word
        Me.profProperty.FileName = Nothing
        Me.profProperty.FilenamePath = Nothing
        Me.profProperty.FlagID = CType(0, Short)
        Me.profProperty.FolderNamePath = Nothing
        Me.profProperty.FolderPath = Nothing
        Me.profProperty.GridBorerStyle = False
        Me.profProperty.Mandatory_indexes = CType(resources.GetObject("profProperty.Mandatory_indexes"), System.Collections.ArrayList)
        Me.profProperty.Name = "profProperty"
        Me.profProperty.Notes = Nothing
        Me.profProperty.OCR = 0
        Me.profProperty.ProfileId = Nothing
        Me.profProperty.ProfProLostfocus = False
        Me.profProperty.RightPanelProfile = False
        Me.profProperty.Sectionid = Nothing
        Me.profProperty.Show_lkpProfile = True
        Me.profProperty.Show_profile_link = False
        Me.profProperty.ShowOnlyMandatoryRows = False
        Me.profProperty.ShowFavLink = False
        Me.profProperty.ShowFavProfilesButton = False
        Me.profProperty.struseremail = Nothing
        Me.profProperty.struserfullname = Nothing
        Me.profProperty.strUserID = Nothing
        Me.profProperty.strusername = Nothing
        Me.profProperty.WFID = Nothing
        '
        'cmdcancelprof
        '
        resources.ApplyResources(Me.cmdcancelprof, "cmdcancelprof")
        Me.cmdcancelprof.Image = CType(resources.GetObject("cmdcancelprof.Image"), System.Drawing.Image)
        Me.cmdcancelprof.Name = "cmdcancelprof"
        '
        'cmdsaveprof
        '
        resources.ApplyResources(Me.cmdsaveprof, "cmdsaveprof")
        Me.cmdsaveprof.Image = CType(resources.GetObject("cmdsaveprof.Image"), System.Drawing.Image)
        Me.cmdsaveprof.Name = "cmdsaveprof"
        '
        'pnlDcomentProfiles
        '
        resources.ApplyResources(Me.pnlDcomentProfiles, "pnlDcomentProfiles")
        Me.pnlDcomentProfiles.Appearance.BackColor = CType(resources.GetObject("pnlDcomentProfiles.Appearance.BackColor"), System.Drawing.Color)
        Me.pnlDcomentProfiles.Appearance.Options.UseBackColor = True
        Me.pnlDcomentProfiles.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlDcomentProfiles.Controls.Add(Me.cmdEditProfile)
        Me.pnlDcomentProfiles.Controls.Add(Me.cmdProfile)
        Me.pnlDcomentProfiles.Name = "pnlDcomentProfiles"
        '
        'cmdEditProfile
        '
        Me.cmdEditProfile.AllowFocus = False
        Me.cmdEditProfile.Appearance.BackColor = CType(resources.GetObject("cmdEditProfile.Appearance.BackColor"), System.Drawing.Color)
        Me.cmdEditProfile.Appearance.BackColor2 = CType(resources.GetObject("cmdEditProfile.Appearance.BackColor2"), System.Drawing.Color)
        Me.cmdEditProfile.Appearance.Font = CType(resources.GetObject("cmdEditProfile.Appearance.Font"), System.Drawing.Font)
        Me.cmdEditProfile.Appearance.Options.UseBackColor = True
        Me.cmdEditProfile.Appearance.Options.UseFont = True
        Me.cmdEditProfile.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.cmdEditProfile.Image = CType(resources.GetObject("cmdEditProfile.Image"), System.Drawing.Image)
        Me.cmdEditProfile.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.cmdEditProfile, "cmdEditProfile")
        Me.cmdEditProfile.Name = "cmdEditProfile"
        '
        'cmdProfile
        '
        Me.cmdProfile.AllowFocus = False
        Me.cmdProfile.Appearance.Font = CType(resources.GetObject("cmdProfile.Appearance.Font"), System.Drawing.Font)
        Me.cmdProfile.Appearance.Options.UseFont = True
        Me.cmdProfile.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.cmdProfile.Image = CType(resources.GetObject("cmdProfile.Image"), System.Drawing.Image)
        Me.cmdProfile.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.cmdProfile, "cmdProfile")
        Me.cmdProfile.Name = "cmdProfile"
        '
        'pnlTask
        '
        Me.pnlTask.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTask.Controls.Add(Me.ctlDocsDesc)
        resources.ApplyResources(Me.pnlTask, "pnlTask")
        Me.pnlTask.Name = "pnlTask"
        '
        'ctlDocsDesc
        '
        Me.ctlDocsDesc.ConnectionString = ""
        resources.ApplyResources(Me.ctlDocsDesc, "ctlDocsDesc")
        Me.ctlDocsDesc.fileID = ""
        Me.ctlDocsDesc.Name = "ctlDocsDesc"
        '
        'MelranexPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.DockPanelProfile)
        Me.Name = "MelranexPanel"
        CType(Me.DockPanelProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockPanelProfile.ResumeLayout(False)
        CType(Me.pnlProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProfile.ResumeLayout(False)
        CType(Me.pnlNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNotes.ResumeLayout(False)
        CType(Me.pnlProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProperty.ResumeLayout(False)
        CType(Me.grpProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProfile.ResumeLayout(False)
        CType(Me.pnlDcomentProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDcomentProfiles.ResumeLayout(False)
        CType(Me.pnlTask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTask.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents profProperty As ProfileProperty.ProfileProperty
    Friend WithEvents DockPanelProfile As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlProfile As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlNotes As DevExpress.XtraEditors.PanelControl
    Friend WithEvents spiltNotesTasks As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents SpiltpropertyNotes As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents pnlProperty As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grpProfile As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmdcancelprof As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdsaveprof As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlDcomentProfiles As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmdEditProfile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdProfile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlTask As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ctlDocsNote As docNoteClass.ctlDocumentNotes
    Friend WithEvents ctlDocsDesc As DocDescription.ctlDocDescription
End Class
