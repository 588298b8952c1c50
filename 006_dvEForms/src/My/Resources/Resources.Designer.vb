Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvEForms.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property A412() As String
            Get
                Return ResourceManager.GetString("A412", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_PleaseWait() As String
            Get
                Return ResourceManager.GetString("App_PleaseWait", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attachments() As String
            Get
                Return ResourceManager.GetString("Attachments", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Category() As String
            Get
                Return ResourceManager.GetString("Category", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CategoryName() As String
            Get
                Return ResourceManager.GetString("CategoryName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property columnHeader() As String
            Get
                Return ResourceManager.GetString("columnHeader", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Counter() As String
            Get
                Return ResourceManager.GetString("Counter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CounterStartsFrom() As String
            Get
                Return ResourceManager.GetString("CounterStartsFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CREATE() As String
            Get
                Return ResourceManager.GetString("CREATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVFile() As String
            Get
                Return ResourceManager.GetString("CSVFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CurrentDate() As String
            Get
                Return ResourceManager.GetString("CurrentDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CurrentVersion() As String
            Get
                Return ResourceManager.GetString("CurrentVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteField() As String
            Get
                Return ResourceManager.GetString("DeleteField", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_DD() As String
            Get
                Return ResourceManager.GetString("DtMenu_DD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_DDD() As String
            Get
                Return ResourceManager.GetString("DtMenu_DDD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_DDMMYYY() As String
            Get
                Return ResourceManager.GetString("DtMenu_DDMMYYY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_MM() As String
            Get
                Return ResourceManager.GetString("DtMenu_MM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_MMDDYYYY() As String
            Get
                Return ResourceManager.GetString("DtMenu_MMDDYYYY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_MMM() As String
            Get
                Return ResourceManager.GetString("DtMenu_MMM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_YY() As String
            Get
                Return ResourceManager.GetString("DtMenu_YY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_YYYY() As String
            Get
                Return ResourceManager.GetString("DtMenu_YYYY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DtMenu_YYYYMMDD() As String
            Get
                Return ResourceManager.GetString("DtMenu_YYYYMMDD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EDIT() As String
            Get
                Return ResourceManager.GetString("EDIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditField() As String
            Get
                Return ResourceManager.GetString("EditField", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridView_Name() As String
            Get
                Return ResourceManager.GetString("GridView_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridView_Value() As String
            Get
                Return ResourceManager.GetString("GridView_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ImportFromCSV() As String
            Get
                Return ResourceManager.GetString("ImportFromCSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG1() As String
            Get
                Return ResourceManager.GetString("MSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG10() As String
            Get
                Return ResourceManager.GetString("MSG10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG11() As String
            Get
                Return ResourceManager.GetString("MSG11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG12() As String
            Get
                Return ResourceManager.GetString("MSG12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG14() As String
            Get
                Return ResourceManager.GetString("MSG14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG19() As String
            Get
                Return ResourceManager.GetString("MSG19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG2() As String
            Get
                Return ResourceManager.GetString("MSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG20() As String
            Get
                Return ResourceManager.GetString("MSG20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG21() As String
            Get
                Return ResourceManager.GetString("MSG21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG22() As String
            Get
                Return ResourceManager.GetString("MSG22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG23() As String
            Get
                Return ResourceManager.GetString("MSG23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG26() As String
            Get
                Return ResourceManager.GetString("MSG26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG3() As String
            Get
                Return ResourceManager.GetString("MSG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG4() As String
            Get
                Return ResourceManager.GetString("MSG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG7() As String
            Get
                Return ResourceManager.GetString("MSG7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG8() As String
            Get
                Return ResourceManager.GetString("MSG8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NextCaption() As String
            Get
                Return ResourceManager.GetString("NextCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectProfile() As String
            Get
                Return ResourceManager.GetString("SelectProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Skip() As String
            Get
                Return ResourceManager.GetString("Skip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Table() As String
            Get
                Return ResourceManager.GetString("Table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu__hh() As String
            Get
                Return ResourceManager.GetString("TmMenu__hh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu_HH() As String
            Get
                Return ResourceManager.GetString("TmMenu_HH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu_HHmmss() As String
            Get
                Return ResourceManager.GetString("TmMenu_HHmmss", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu_hhmmsstt() As String
            Get
                Return ResourceManager.GetString("TmMenu_hhmmsstt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu_mm() As String
            Get
                Return ResourceManager.GetString("TmMenu_mm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu_ss() As String
            Get
                Return ResourceManager.GetString("TmMenu_ss", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TmMenu_tt() As String
            Get
                Return ResourceManager.GetString("TmMenu_tt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Username() As String
            Get
                Return ResourceManager.GetString("Username", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VersionDate() As String
            Get
                Return ResourceManager.GetString("VersionDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VersionNo() As String
            Get
                Return ResourceManager.GetString("VersionNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VersionNotes() As String
            Get
                Return ResourceManager.GetString("VersionNotes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZeroColumn() As String
            Get
                Return ResourceManager.GetString("ZeroColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cross_script() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cross_script", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property e_form_1b1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("e_form_1b1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notep_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notep_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property step_3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("step_3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property step_4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("step_4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property task_add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("task_add", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
