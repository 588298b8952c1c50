Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvWFTransitionActions.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property ActConvertToPDF() As String
            Get
                Return ResourceManager.GetString("ActConvertToPDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActCopyLoc() As String
            Get
                Return ResourceManager.GetString("ActCopyLoc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActDesc() As String
            Get
                Return ResourceManager.GetString("ActDesc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActDocNotes() As String
            Get
                Return ResourceManager.GetString("ActDocNotes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActEmailTemplate() As String
            Get
                Return ResourceManager.GetString("ActEmailTemplate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActExportTo() As String
            Get
                Return ResourceManager.GetString("ActExportTo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActIndex() As String
            Get
                Return ResourceManager.GetString("ActIndex", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActLinkLoc() As String
            Get
                Return ResourceManager.GetString("ActLinkLoc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActMoveLoc() As String
            Get
                Return ResourceManager.GetString("ActMoveLoc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActRelationTo() As String
            Get
                Return ResourceManager.GetString("ActRelationTo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActRename() As String
            Get
                Return ResourceManager.GetString("ActRename", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActSecTemp() As String
            Get
                Return ResourceManager.GetString("ActSecTemp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActSection() As String
            Get
                Return ResourceManager.GetString("ActSection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ActSetFlag() As String
            Get
                Return ResourceManager.GetString("ActSetFlag", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property blank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("blank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BrowseLocation() As String
            Get
                Return ResourceManager.GetString("BrowseLocation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cap_Description() As String
            Get
                Return ResourceManager.GetString("Cap_Description", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cap_EmailTemplate() As String
            Get
                Return ResourceManager.GetString("Cap_EmailTemplate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Cap_Security() As String
            Get
                Return ResourceManager.GetString("Cap_Security", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property capAction() As String
            Get
                Return ResourceManager.GetString("capAction", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property capIndexes() As String
            Get
                Return ResourceManager.GetString("capIndexes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property capIndexVal() As String
            Get
                Return ResourceManager.GetString("capIndexVal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property capTovalue() As String
            Get
                Return ResourceManager.GetString("capTovalue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearFlag() As String
            Get
                Return ResourceManager.GetString("ClearFlag", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearIndexes() As String
            Get
                Return ResourceManager.GetString("ClearIndexes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearLocation() As String
            Get
                Return ResourceManager.GetString("ClearLocation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearSection() As String
            Get
                Return ResourceManager.GetString("ClearSection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearSecurity() As String
            Get
                Return ResourceManager.GetString("ClearSecurity", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearSecurityDesc() As String
            Get
                Return ResourceManager.GetString("ClearSecurityDesc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearValue() As String
            Get
                Return ResourceManager.GetString("ClearValue", resourceCulture)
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
        
        Friend ReadOnly Property DyIndex_Add() As String
            Get
                Return ResourceManager.GetString("DyIndex_Add", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DyIndex_CurrentDate() As String
            Get
                Return ResourceManager.GetString("DyIndex_CurrentDate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DyIndex_Subtract() As String
            Get
                Return ResourceManager.GetString("DyIndex_Subtract", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property group() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("group", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lblBaseloc() As String
            Get
                Return ResourceManager.GetString("lblBaseloc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lblBaselocExp() As String
            Get
                Return ResourceManager.GetString("lblBaselocExp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LocationDeleted() As String
            Get
                Return ResourceManager.GetString("LocationDeleted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M1() As String
            Get
                Return ResourceManager.GetString("M1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M2() As String
            Get
                Return ResourceManager.GetString("M2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M3() As String
            Get
                Return ResourceManager.GetString("M3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M4() As String
            Get
                Return ResourceManager.GetString("M4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M5() As String
            Get
                Return ResourceManager.GetString("M5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M6() As String
            Get
                Return ResourceManager.GetString("M6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M7() As String
            Get
                Return ResourceManager.GetString("M7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SetDynamicValue() As String
            Get
                Return ResourceManager.GetString("SetDynamicValue", resourceCulture)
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
        
        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property user() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("user", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UserName() As String
            Get
                Return ResourceManager.GetString("UserName", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
