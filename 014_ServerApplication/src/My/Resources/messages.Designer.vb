Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class messages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Server_Application.messages", GetType(messages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property A10() As String
            Get
                Return ResourceManager.GetString("A10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A102() As String
            Get
                Return ResourceManager.GetString("A102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A11() As String
            Get
                Return ResourceManager.GetString("A11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A12() As String
            Get
                Return ResourceManager.GetString("A12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A13() As String
            Get
                Return ResourceManager.GetString("A13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A201() As String
            Get
                Return ResourceManager.GetString("A201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A243() As String
            Get
                Return ResourceManager.GetString("A243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A26() As String
            Get
                Return ResourceManager.GetString("A26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A266() As String
            Get
                Return ResourceManager.GetString("A266", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A267() As String
            Get
                Return ResourceManager.GetString("A267", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A268() As String
            Get
                Return ResourceManager.GetString("A268", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A269() As String
            Get
                Return ResourceManager.GetString("A269", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A270() As String
            Get
                Return ResourceManager.GetString("A270", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A271() As String
            Get
                Return ResourceManager.GetString("A271", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A3() As String
            Get
                Return ResourceManager.GetString("A3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A368() As String
            Get
                Return ResourceManager.GetString("A368", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A387() As String
            Get
                Return ResourceManager.GetString("A387", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A413() As String
            Get
                Return ResourceManager.GetString("A413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A437() As String
            Get
                Return ResourceManager.GetString("A437", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A438() As String
            Get
                Return ResourceManager.GetString("A438", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A439() As String
            Get
                Return ResourceManager.GetString("A439", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A440() As String
            Get
                Return ResourceManager.GetString("A440", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A457() As String
            Get
                Return ResourceManager.GetString("A457", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A459() As String
            Get
                Return ResourceManager.GetString("A459", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A495() As String
            Get
                Return ResourceManager.GetString("A495", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A6() As String
            Get
                Return ResourceManager.GetString("A6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A7() As String
            Get
                Return ResourceManager.GetString("A7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property A8() As String
            Get
                Return ResourceManager.GetString("A8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AD1() As String
            Get
                Return ResourceManager.GetString("AD1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES1() As String
            Get
                Return ResourceManager.GetString("AES1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES10() As String
            Get
                Return ResourceManager.GetString("AES10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES11() As String
            Get
                Return ResourceManager.GetString("AES11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES12() As String
            Get
                Return ResourceManager.GetString("AES12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES13() As String
            Get
                Return ResourceManager.GetString("AES13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES14() As String
            Get
                Return ResourceManager.GetString("AES14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES15() As String
            Get
                Return ResourceManager.GetString("AES15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES16() As String
            Get
                Return ResourceManager.GetString("AES16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES17() As String
            Get
                Return ResourceManager.GetString("AES17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES18() As String
            Get
                Return ResourceManager.GetString("AES18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES19() As String
            Get
                Return ResourceManager.GetString("AES19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES2() As String
            Get
                Return ResourceManager.GetString("AES2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES21() As String
            Get
                Return ResourceManager.GetString("AES21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES22() As String
            Get
                Return ResourceManager.GetString("AES22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES23() As String
            Get
                Return ResourceManager.GetString("AES23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES4() As String
            Get
                Return ResourceManager.GetString("AES4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES5() As String
            Get
                Return ResourceManager.GetString("AES5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES6() As String
            Get
                Return ResourceManager.GetString("AES6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES7() As String
            Get
                Return ResourceManager.GetString("AES7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES8() As String
            Get
                Return ResourceManager.GetString("AES8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES9() As String
            Get
                Return ResourceManager.GetString("AES9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES98() As String
            Get
                Return ResourceManager.GetString("AES98", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AES99() As String
            Get
                Return ResourceManager.GetString("AES99", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AT1() As String
            Get
                Return ResourceManager.GetString("AT1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AT2() As String
            Get
                Return ResourceManager.GetString("AT2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AT3() As String
            Get
                Return ResourceManager.GetString("AT3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR1() As String
            Get
                Return ResourceManager.GetString("BR1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR10() As String
            Get
                Return ResourceManager.GetString("BR10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR11() As String
            Get
                Return ResourceManager.GetString("BR11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR12() As String
            Get
                Return ResourceManager.GetString("BR12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR13() As String
            Get
                Return ResourceManager.GetString("BR13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR14() As String
            Get
                Return ResourceManager.GetString("BR14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR15() As String
            Get
                Return ResourceManager.GetString("BR15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR16() As String
            Get
                Return ResourceManager.GetString("BR16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR17() As String
            Get
                Return ResourceManager.GetString("BR17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR18() As String
            Get
                Return ResourceManager.GetString("BR18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR19() As String
            Get
                Return ResourceManager.GetString("BR19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR2() As String
            Get
                Return ResourceManager.GetString("BR2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR20() As String
            Get
                Return ResourceManager.GetString("BR20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR21() As String
            Get
                Return ResourceManager.GetString("BR21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR22() As String
            Get
                Return ResourceManager.GetString("BR22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR23() As String
            Get
                Return ResourceManager.GetString("BR23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR24() As String
            Get
                Return ResourceManager.GetString("BR24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR25() As String
            Get
                Return ResourceManager.GetString("BR25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR26() As String
            Get
                Return ResourceManager.GetString("BR26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR27() As String
            Get
                Return ResourceManager.GetString("BR27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR28() As String
            Get
                Return ResourceManager.GetString("BR28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR29() As String
            Get
                Return ResourceManager.GetString("BR29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR3() As String
            Get
                Return ResourceManager.GetString("BR3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR30() As String
            Get
                Return ResourceManager.GetString("BR30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR31() As String
            Get
                Return ResourceManager.GetString("BR31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR32() As String
            Get
                Return ResourceManager.GetString("BR32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR33() As String
            Get
                Return ResourceManager.GetString("BR33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR36() As String
            Get
                Return ResourceManager.GetString("BR36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR37() As String
            Get
                Return ResourceManager.GetString("BR37", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR38() As String
            Get
                Return ResourceManager.GetString("BR38", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR39() As String
            Get
                Return ResourceManager.GetString("BR39", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR4() As String
            Get
                Return ResourceManager.GetString("BR4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR40() As String
            Get
                Return ResourceManager.GetString("BR40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR41() As String
            Get
                Return ResourceManager.GetString("BR41", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR42() As String
            Get
                Return ResourceManager.GetString("BR42", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR43() As String
            Get
                Return ResourceManager.GetString("BR43", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR44() As String
            Get
                Return ResourceManager.GetString("BR44", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR45() As String
            Get
                Return ResourceManager.GetString("BR45", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR46() As String
            Get
                Return ResourceManager.GetString("BR46", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR47() As String
            Get
                Return ResourceManager.GetString("BR47", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR48() As String
            Get
                Return ResourceManager.GetString("BR48", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR49() As String
            Get
                Return ResourceManager.GetString("BR49", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR5() As String
            Get
                Return ResourceManager.GetString("BR5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR50() As String
            Get
                Return ResourceManager.GetString("BR50", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR51() As String
            Get
                Return ResourceManager.GetString("BR51", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR52() As String
            Get
                Return ResourceManager.GetString("BR52", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR53() As String
            Get
                Return ResourceManager.GetString("BR53", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR54() As String
            Get
                Return ResourceManager.GetString("BR54", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR55() As String
            Get
                Return ResourceManager.GetString("BR55", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR56() As String
            Get
                Return ResourceManager.GetString("BR56", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR57() As String
            Get
                Return ResourceManager.GetString("BR57", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR58() As String
            Get
                Return ResourceManager.GetString("BR58", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR59() As String
            Get
                Return ResourceManager.GetString("BR59", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR6() As String
            Get
                Return ResourceManager.GetString("BR6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR60() As String
            Get
                Return ResourceManager.GetString("BR60", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR61() As String
            Get
                Return ResourceManager.GetString("BR61", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR62() As String
            Get
                Return ResourceManager.GetString("BR62", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR63() As String
            Get
                Return ResourceManager.GetString("BR63", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR64() As String
            Get
                Return ResourceManager.GetString("BR64", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR65() As String
            Get
                Return ResourceManager.GetString("BR65", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR7() As String
            Get
                Return ResourceManager.GetString("BR7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR8() As String
            Get
                Return ResourceManager.GetString("BR8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BR9() As String
            Get
                Return ResourceManager.GetString("BR9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CABCHARTTITLE() As String
            Get
                Return ResourceManager.GetString("CABCHARTTITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property COUTCHARTTITLE() As String
            Get
                Return ResourceManager.GetString("COUTCHARTTITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CR01() As String
            Get
                Return ResourceManager.GetString("CR01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CR1() As String
            Get
                Return ResourceManager.GetString("CR1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CR2() As String
            Get
                Return ResourceManager.GetString("CR2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CR3() As String
            Get
                Return ResourceManager.GetString("CR3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP0004() As String
            Get
                Return ResourceManager.GetString("DP0004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP0005() As String
            Get
                Return ResourceManager.GetString("DP0005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP001() As String
            Get
                Return ResourceManager.GetString("DP001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP0010() As String
            Get
                Return ResourceManager.GetString("DP0010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP0011() As String
            Get
                Return ResourceManager.GetString("DP0011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP002() As String
            Get
                Return ResourceManager.GetString("DP002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DP003() As String
            Get
                Return ResourceManager.GetString("DP003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA1() As String
            Get
                Return ResourceManager.GetString("EA1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA10() As String
            Get
                Return ResourceManager.GetString("EA10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA11() As String
            Get
                Return ResourceManager.GetString("EA11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA12() As String
            Get
                Return ResourceManager.GetString("EA12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA13() As String
            Get
                Return ResourceManager.GetString("EA13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA14() As String
            Get
                Return ResourceManager.GetString("EA14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA15() As String
            Get
                Return ResourceManager.GetString("EA15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA16() As String
            Get
                Return ResourceManager.GetString("EA16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA17() As String
            Get
                Return ResourceManager.GetString("EA17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA18() As String
            Get
                Return ResourceManager.GetString("EA18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA19() As String
            Get
                Return ResourceManager.GetString("EA19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA2() As String
            Get
                Return ResourceManager.GetString("EA2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA20() As String
            Get
                Return ResourceManager.GetString("EA20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA3() As String
            Get
                Return ResourceManager.GetString("EA3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA4() As String
            Get
                Return ResourceManager.GetString("EA4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA5() As String
            Get
                Return ResourceManager.GetString("EA5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA6() As String
            Get
                Return ResourceManager.GetString("EA6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA7() As String
            Get
                Return ResourceManager.GetString("EA7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA8() As String
            Get
                Return ResourceManager.GetString("EA8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EA9() As String
            Get
                Return ResourceManager.GetString("EA9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EF1() As String
            Get
                Return ResourceManager.GetString("EF1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EF2() As String
            Get
                Return ResourceManager.GetString("EF2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EJ1() As String
            Get
                Return ResourceManager.GetString("EJ1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EJ2() As String
            Get
                Return ResourceManager.GetString("EJ2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EJ3() As String
            Get
                Return ResourceManager.GetString("EJ3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EJ4() As String
            Get
                Return ResourceManager.GetString("EJ4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EJ5() As String
            Get
                Return ResourceManager.GetString("EJ5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM1() As String
            Get
                Return ResourceManager.GetString("EM1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM10() As String
            Get
                Return ResourceManager.GetString("EM10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM11() As String
            Get
                Return ResourceManager.GetString("EM11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM12() As String
            Get
                Return ResourceManager.GetString("EM12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM13() As String
            Get
                Return ResourceManager.GetString("EM13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM14() As String
            Get
                Return ResourceManager.GetString("EM14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM15() As String
            Get
                Return ResourceManager.GetString("EM15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM16() As String
            Get
                Return ResourceManager.GetString("EM16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM17() As String
            Get
                Return ResourceManager.GetString("EM17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM18() As String
            Get
                Return ResourceManager.GetString("EM18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM20() As String
            Get
                Return ResourceManager.GetString("EM20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM21() As String
            Get
                Return ResourceManager.GetString("EM21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM22() As String
            Get
                Return ResourceManager.GetString("EM22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM23() As String
            Get
                Return ResourceManager.GetString("EM23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM24() As String
            Get
                Return ResourceManager.GetString("EM24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM25() As String
            Get
                Return ResourceManager.GetString("EM25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM26() As String
            Get
                Return ResourceManager.GetString("EM26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM27() As String
            Get
                Return ResourceManager.GetString("EM27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM28() As String
            Get
                Return ResourceManager.GetString("EM28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM29() As String
            Get
                Return ResourceManager.GetString("EM29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM3() As String
            Get
                Return ResourceManager.GetString("EM3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM30() As String
            Get
                Return ResourceManager.GetString("EM30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM31() As String
            Get
                Return ResourceManager.GetString("EM31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM32() As String
            Get
                Return ResourceManager.GetString("EM32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM4() As String
            Get
                Return ResourceManager.GetString("EM4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM5() As String
            Get
                Return ResourceManager.GetString("EM5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM7() As String
            Get
                Return ResourceManager.GetString("EM7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EM8() As String
            Get
                Return ResourceManager.GetString("EM8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EMR1() As String
            Get
                Return ResourceManager.GetString("EMR1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EMR2() As String
            Get
                Return ResourceManager.GetString("EMR2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EMR3() As String
            Get
                Return ResourceManager.GetString("EMR3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER1() As String
            Get
                Return ResourceManager.GetString("ER1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER10() As String
            Get
                Return ResourceManager.GetString("ER10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER11() As String
            Get
                Return ResourceManager.GetString("ER11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER12() As String
            Get
                Return ResourceManager.GetString("ER12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER13() As String
            Get
                Return ResourceManager.GetString("ER13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER14() As String
            Get
                Return ResourceManager.GetString("ER14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER15() As String
            Get
                Return ResourceManager.GetString("ER15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER16() As String
            Get
                Return ResourceManager.GetString("ER16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER17() As String
            Get
                Return ResourceManager.GetString("ER17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER18() As String
            Get
                Return ResourceManager.GetString("ER18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER19() As String
            Get
                Return ResourceManager.GetString("ER19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER2() As String
            Get
                Return ResourceManager.GetString("ER2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER20() As String
            Get
                Return ResourceManager.GetString("ER20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER21() As String
            Get
                Return ResourceManager.GetString("ER21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER22() As String
            Get
                Return ResourceManager.GetString("ER22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER23() As String
            Get
                Return ResourceManager.GetString("ER23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER24() As String
            Get
                Return ResourceManager.GetString("ER24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER3() As String
            Get
                Return ResourceManager.GetString("ER3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER5() As String
            Get
                Return ResourceManager.GetString("ER5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER6() As String
            Get
                Return ResourceManager.GetString("ER6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER7() As String
            Get
                Return ResourceManager.GetString("ER7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER8() As String
            Get
                Return ResourceManager.GetString("ER8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ER9() As String
            Get
                Return ResourceManager.GetString("ER9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ERR() As String
            Get
                Return ResourceManager.GetString("ERR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES1() As String
            Get
                Return ResourceManager.GetString("ES1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES2() As String
            Get
                Return ResourceManager.GetString("ES2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES3() As String
            Get
                Return ResourceManager.GetString("ES3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES4() As String
            Get
                Return ResourceManager.GetString("ES4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES5() As String
            Get
                Return ResourceManager.GetString("ES5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES6() As String
            Get
                Return ResourceManager.GetString("ES6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES7() As String
            Get
                Return ResourceManager.GetString("ES7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ES8() As String
            Get
                Return ResourceManager.GetString("ES8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EU1() As String
            Get
                Return ResourceManager.GetString("EU1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EU2() As String
            Get
                Return ResourceManager.GetString("EU2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EU3() As String
            Get
                Return ResourceManager.GetString("EU3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EU4() As String
            Get
                Return ResourceManager.GetString("EU4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EU5() As String
            Get
                Return ResourceManager.GetString("EU5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX1() As String
            Get
                Return ResourceManager.GetString("EX1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX2() As String
            Get
                Return ResourceManager.GetString("EX2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX3() As String
            Get
                Return ResourceManager.GetString("EX3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX4() As String
            Get
                Return ResourceManager.GetString("EX4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EX5() As String
            Get
                Return ResourceManager.GetString("EX5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT1() As String
            Get
                Return ResourceManager.GetString("EXT1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT10() As String
            Get
                Return ResourceManager.GetString("EXT10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT12() As String
            Get
                Return ResourceManager.GetString("EXT12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT13() As String
            Get
                Return ResourceManager.GetString("EXT13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT14() As String
            Get
                Return ResourceManager.GetString("EXT14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT15() As String
            Get
                Return ResourceManager.GetString("EXT15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT2() As String
            Get
                Return ResourceManager.GetString("EXT2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT20() As String
            Get
                Return ResourceManager.GetString("EXT20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT21() As String
            Get
                Return ResourceManager.GetString("EXT21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT3() As String
            Get
                Return ResourceManager.GetString("EXT3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT4() As String
            Get
                Return ResourceManager.GetString("EXT4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT5() As String
            Get
                Return ResourceManager.GetString("EXT5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT6() As String
            Get
                Return ResourceManager.GetString("EXT6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT7() As String
            Get
                Return ResourceManager.GetString("EXT7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT8() As String
            Get
                Return ResourceManager.GetString("EXT8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXT9() As String
            Get
                Return ResourceManager.GetString("EXT9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EXTCHARTTITLE() As String
            Get
                Return ResourceManager.GetString("EXTCHARTTITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSetup_bkmsg1() As String
            Get
                Return ResourceManager.GetString("frmSetup_bkmsg1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSetup_bkmsg2() As String
            Get
                Return ResourceManager.GetString("frmSetup_bkmsg2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSetup_bkmsg3() As String
            Get
                Return ResourceManager.GetString("frmSetup_bkmsg3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FT1() As String
            Get
                Return ResourceManager.GetString("FT1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property G10() As String
            Get
                Return ResourceManager.GetString("G10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN15() As String
            Get
                Return ResourceManager.GetString("GN15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN16() As String
            Get
                Return ResourceManager.GetString("GN16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN17() As String
            Get
                Return ResourceManager.GetString("GN17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN19() As String
            Get
                Return ResourceManager.GetString("GN19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN2() As String
            Get
                Return ResourceManager.GetString("GN2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN20() As String
            Get
                Return ResourceManager.GetString("GN20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN21() As String
            Get
                Return ResourceManager.GetString("GN21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN22() As String
            Get
                Return ResourceManager.GetString("GN22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN23() As String
            Get
                Return ResourceManager.GetString("GN23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN24() As String
            Get
                Return ResourceManager.GetString("GN24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN4() As String
            Get
                Return ResourceManager.GetString("GN4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN5() As String
            Get
                Return ResourceManager.GetString("GN5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GN6() As String
            Get
                Return ResourceManager.GetString("GN6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU1() As String
            Get
                Return ResourceManager.GetString("GU1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU11() As String
            Get
                Return ResourceManager.GetString("GU11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU12() As String
            Get
                Return ResourceManager.GetString("GU12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU13() As String
            Get
                Return ResourceManager.GetString("GU13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU14() As String
            Get
                Return ResourceManager.GetString("GU14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU16() As String
            Get
                Return ResourceManager.GetString("GU16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU17() As String
            Get
                Return ResourceManager.GetString("GU17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU18() As String
            Get
                Return ResourceManager.GetString("GU18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU19() As String
            Get
                Return ResourceManager.GetString("GU19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU2() As String
            Get
                Return ResourceManager.GetString("GU2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU20() As String
            Get
                Return ResourceManager.GetString("GU20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU21() As String
            Get
                Return ResourceManager.GetString("GU21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU22() As String
            Get
                Return ResourceManager.GetString("GU22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU23() As String
            Get
                Return ResourceManager.GetString("GU23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU24() As String
            Get
                Return ResourceManager.GetString("GU24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU25() As String
            Get
                Return ResourceManager.GetString("GU25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU26() As String
            Get
                Return ResourceManager.GetString("GU26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU27() As String
            Get
                Return ResourceManager.GetString("GU27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU28() As String
            Get
                Return ResourceManager.GetString("GU28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU29() As String
            Get
                Return ResourceManager.GetString("GU29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU3() As String
            Get
                Return ResourceManager.GetString("GU3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU31() As String
            Get
                Return ResourceManager.GetString("GU31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU32() As String
            Get
                Return ResourceManager.GetString("GU32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU33() As String
            Get
                Return ResourceManager.GetString("GU33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU34() As String
            Get
                Return ResourceManager.GetString("GU34", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU4() As String
            Get
                Return ResourceManager.GetString("GU4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU40() As String
            Get
                Return ResourceManager.GetString("GU40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU44() As String
            Get
                Return ResourceManager.GetString("GU44", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU45() As String
            Get
                Return ResourceManager.GetString("GU45", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU46() As String
            Get
                Return ResourceManager.GetString("GU46", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU47() As String
            Get
                Return ResourceManager.GetString("GU47", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU49() As String
            Get
                Return ResourceManager.GetString("GU49", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU5() As String
            Get
                Return ResourceManager.GetString("GU5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU6() As String
            Get
                Return ResourceManager.GetString("GU6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU7() As String
            Get
                Return ResourceManager.GetString("GU7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU8() As String
            Get
                Return ResourceManager.GetString("GU8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GU9() As String
            Get
                Return ResourceManager.GetString("GU9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN1() As String
            Get
                Return ResourceManager.GetString("IN1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN2() As String
            Get
                Return ResourceManager.GetString("IN2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN4() As String
            Get
                Return ResourceManager.GetString("IN4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN5() As String
            Get
                Return ResourceManager.GetString("IN5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN6() As String
            Get
                Return ResourceManager.GetString("IN6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN7() As String
            Get
                Return ResourceManager.GetString("IN7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IN8() As String
            Get
                Return ResourceManager.GetString("IN8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC1() As String
            Get
                Return ResourceManager.GetString("LC1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC10() As String
            Get
                Return ResourceManager.GetString("LC10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC11() As String
            Get
                Return ResourceManager.GetString("LC11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC12() As String
            Get
                Return ResourceManager.GetString("LC12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC13() As String
            Get
                Return ResourceManager.GetString("LC13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC14() As String
            Get
                Return ResourceManager.GetString("LC14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC15() As String
            Get
                Return ResourceManager.GetString("LC15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC16() As String
            Get
                Return ResourceManager.GetString("LC16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC17() As String
            Get
                Return ResourceManager.GetString("LC17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC18() As String
            Get
                Return ResourceManager.GetString("LC18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC19() As String
            Get
                Return ResourceManager.GetString("LC19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC2() As String
            Get
                Return ResourceManager.GetString("LC2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC20() As String
            Get
                Return ResourceManager.GetString("LC20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC21() As String
            Get
                Return ResourceManager.GetString("LC21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC22() As String
            Get
                Return ResourceManager.GetString("LC22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC3() As String
            Get
                Return ResourceManager.GetString("LC3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC4() As String
            Get
                Return ResourceManager.GetString("LC4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC5() As String
            Get
                Return ResourceManager.GetString("LC5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC6() As String
            Get
                Return ResourceManager.GetString("LC6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC7() As String
            Get
                Return ResourceManager.GetString("LC7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC8() As String
            Get
                Return ResourceManager.GetString("LC8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LC9() As String
            Get
                Return ResourceManager.GetString("LC9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OCR1() As String
            Get
                Return ResourceManager.GetString("OCR1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OCRCHARTTITLE() As String
            Get
                Return ResourceManager.GetString("OCRCHARTTITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OWNCHARTTITLE() As String
            Get
                Return ResourceManager.GetString("OWNCHARTTITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP1() As String
            Get
                Return ResourceManager.GetString("PP1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP10() As String
            Get
                Return ResourceManager.GetString("PP10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP11() As String
            Get
                Return ResourceManager.GetString("PP11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP12() As String
            Get
                Return ResourceManager.GetString("PP12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP13() As String
            Get
                Return ResourceManager.GetString("PP13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP14() As String
            Get
                Return ResourceManager.GetString("PP14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP15() As String
            Get
                Return ResourceManager.GetString("PP15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP16() As String
            Get
                Return ResourceManager.GetString("PP16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP17() As String
            Get
                Return ResourceManager.GetString("PP17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP18() As String
            Get
                Return ResourceManager.GetString("PP18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP19() As String
            Get
                Return ResourceManager.GetString("PP19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP2() As String
            Get
                Return ResourceManager.GetString("PP2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP21() As String
            Get
                Return ResourceManager.GetString("PP21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP3() As String
            Get
                Return ResourceManager.GetString("PP3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP4() As String
            Get
                Return ResourceManager.GetString("PP4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP5() As String
            Get
                Return ResourceManager.GetString("PP5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP6() As String
            Get
                Return ResourceManager.GetString("PP6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP7() As String
            Get
                Return ResourceManager.GetString("PP7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP8() As String
            Get
                Return ResourceManager.GetString("PP8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PP9() As String
            Get
                Return ResourceManager.GetString("PP9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PU1() As String
            Get
                Return ResourceManager.GetString("PU1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PU2() As String
            Get
                Return ResourceManager.GetString("PU2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PU3() As String
            Get
                Return ResourceManager.GetString("PU3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PU4() As String
            Get
                Return ResourceManager.GetString("PU4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RT1() As String
            Get
                Return ResourceManager.GetString("RT1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE1() As String
            Get
                Return ResourceManager.GetString("SE1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE10() As String
            Get
                Return ResourceManager.GetString("SE10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE11() As String
            Get
                Return ResourceManager.GetString("SE11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE12() As String
            Get
                Return ResourceManager.GetString("SE12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE13() As String
            Get
                Return ResourceManager.GetString("SE13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE14() As String
            Get
                Return ResourceManager.GetString("SE14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE15() As String
            Get
                Return ResourceManager.GetString("SE15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE16() As String
            Get
                Return ResourceManager.GetString("SE16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE17() As String
            Get
                Return ResourceManager.GetString("SE17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE18() As String
            Get
                Return ResourceManager.GetString("SE18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE19() As String
            Get
                Return ResourceManager.GetString("SE19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE2() As String
            Get
                Return ResourceManager.GetString("SE2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE20() As String
            Get
                Return ResourceManager.GetString("SE20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE21() As String
            Get
                Return ResourceManager.GetString("SE21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE22() As String
            Get
                Return ResourceManager.GetString("SE22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE23() As String
            Get
                Return ResourceManager.GetString("SE23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE24() As String
            Get
                Return ResourceManager.GetString("SE24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE25() As String
            Get
                Return ResourceManager.GetString("SE25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE26() As String
            Get
                Return ResourceManager.GetString("SE26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE27() As String
            Get
                Return ResourceManager.GetString("SE27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE28() As String
            Get
                Return ResourceManager.GetString("SE28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE29() As String
            Get
                Return ResourceManager.GetString("SE29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE3() As String
            Get
                Return ResourceManager.GetString("SE3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE30() As String
            Get
                Return ResourceManager.GetString("SE30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE31() As String
            Get
                Return ResourceManager.GetString("SE31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE32() As String
            Get
                Return ResourceManager.GetString("SE32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE33() As String
            Get
                Return ResourceManager.GetString("SE33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE34() As String
            Get
                Return ResourceManager.GetString("SE34", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE35() As String
            Get
                Return ResourceManager.GetString("SE35", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE36() As String
            Get
                Return ResourceManager.GetString("SE36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE37() As String
            Get
                Return ResourceManager.GetString("SE37", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE38() As String
            Get
                Return ResourceManager.GetString("SE38", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE39() As String
            Get
                Return ResourceManager.GetString("SE39", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE4() As String
            Get
                Return ResourceManager.GetString("SE4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE40() As String
            Get
                Return ResourceManager.GetString("SE40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE41() As String
            Get
                Return ResourceManager.GetString("SE41", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE42() As String
            Get
                Return ResourceManager.GetString("SE42", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE5() As String
            Get
                Return ResourceManager.GetString("SE5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE6() As String
            Get
                Return ResourceManager.GetString("SE6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE7() As String
            Get
                Return ResourceManager.GetString("SE7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SE9() As String
            Get
                Return ResourceManager.GetString("SE9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG1() As String
            Get
                Return ResourceManager.GetString("SG1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG10() As String
            Get
                Return ResourceManager.GetString("SG10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG11() As String
            Get
                Return ResourceManager.GetString("SG11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG12() As String
            Get
                Return ResourceManager.GetString("SG12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG13() As String
            Get
                Return ResourceManager.GetString("SG13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG14() As String
            Get
                Return ResourceManager.GetString("SG14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG15() As String
            Get
                Return ResourceManager.GetString("SG15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG16() As String
            Get
                Return ResourceManager.GetString("SG16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG2() As String
            Get
                Return ResourceManager.GetString("SG2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG3() As String
            Get
                Return ResourceManager.GetString("SG3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG4() As String
            Get
                Return ResourceManager.GetString("SG4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG5() As String
            Get
                Return ResourceManager.GetString("SG5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG6() As String
            Get
                Return ResourceManager.GetString("SG6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG7() As String
            Get
                Return ResourceManager.GetString("SG7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG8() As String
            Get
                Return ResourceManager.GetString("SG8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SG9() As String
            Get
                Return ResourceManager.GetString("SG9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR1() As String
            Get
                Return ResourceManager.GetString("SR1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR10() As String
            Get
                Return ResourceManager.GetString("SR10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR11() As String
            Get
                Return ResourceManager.GetString("SR11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR12() As String
            Get
                Return ResourceManager.GetString("SR12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR13() As String
            Get
                Return ResourceManager.GetString("SR13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR2() As String
            Get
                Return ResourceManager.GetString("SR2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR3() As String
            Get
                Return ResourceManager.GetString("SR3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR4() As String
            Get
                Return ResourceManager.GetString("SR4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR5() As String
            Get
                Return ResourceManager.GetString("SR5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR6() As String
            Get
                Return ResourceManager.GetString("SR6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR7() As String
            Get
                Return ResourceManager.GetString("SR7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR8() As String
            Get
                Return ResourceManager.GetString("SR8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SR9() As String
            Get
                Return ResourceManager.GetString("SR9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ST1() As String
            Get
                Return ResourceManager.GetString("ST1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL1() As String
            Get
                Return ResourceManager.GetString("UL1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL10() As String
            Get
                Return ResourceManager.GetString("UL10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL11() As String
            Get
                Return ResourceManager.GetString("UL11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL12() As String
            Get
                Return ResourceManager.GetString("UL12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL2() As String
            Get
                Return ResourceManager.GetString("UL2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL3() As String
            Get
                Return ResourceManager.GetString("UL3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL4() As String
            Get
                Return ResourceManager.GetString("UL4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL5() As String
            Get
                Return ResourceManager.GetString("UL5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL6() As String
            Get
                Return ResourceManager.GetString("UL6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL7() As String
            Get
                Return ResourceManager.GetString("UL7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL8() As String
            Get
                Return ResourceManager.GetString("UL8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UL9() As String
            Get
                Return ResourceManager.GetString("UL9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UP1() As String
            Get
                Return ResourceManager.GetString("UP1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W1() As String
            Get
                Return ResourceManager.GetString("W1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W10() As String
            Get
                Return ResourceManager.GetString("W10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W11() As String
            Get
                Return ResourceManager.GetString("W11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W12() As String
            Get
                Return ResourceManager.GetString("W12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W13() As String
            Get
                Return ResourceManager.GetString("W13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W14() As String
            Get
                Return ResourceManager.GetString("W14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W15() As String
            Get
                Return ResourceManager.GetString("W15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W16() As String
            Get
                Return ResourceManager.GetString("W16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W17() As String
            Get
                Return ResourceManager.GetString("W17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W18() As String
            Get
                Return ResourceManager.GetString("W18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W19() As String
            Get
                Return ResourceManager.GetString("W19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W2() As String
            Get
                Return ResourceManager.GetString("W2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W20() As String
            Get
                Return ResourceManager.GetString("W20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W21() As String
            Get
                Return ResourceManager.GetString("W21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W22() As String
            Get
                Return ResourceManager.GetString("W22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W23() As String
            Get
                Return ResourceManager.GetString("W23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W23A() As String
            Get
                Return ResourceManager.GetString("W23A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W23B() As String
            Get
                Return ResourceManager.GetString("W23B", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W23C() As String
            Get
                Return ResourceManager.GetString("W23C", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W23D() As String
            Get
                Return ResourceManager.GetString("W23D", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W24() As String
            Get
                Return ResourceManager.GetString("W24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W25() As String
            Get
                Return ResourceManager.GetString("W25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W25A() As String
            Get
                Return ResourceManager.GetString("W25A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W26() As String
            Get
                Return ResourceManager.GetString("W26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W28() As String
            Get
                Return ResourceManager.GetString("W28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W29() As String
            Get
                Return ResourceManager.GetString("W29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W3() As String
            Get
                Return ResourceManager.GetString("W3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W30() As String
            Get
                Return ResourceManager.GetString("W30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W31() As String
            Get
                Return ResourceManager.GetString("W31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W32() As String
            Get
                Return ResourceManager.GetString("W32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W33() As String
            Get
                Return ResourceManager.GetString("W33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W34() As String
            Get
                Return ResourceManager.GetString("W34", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W34A() As String
            Get
                Return ResourceManager.GetString("W34A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W35() As String
            Get
                Return ResourceManager.GetString("W35", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W36() As String
            Get
                Return ResourceManager.GetString("W36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W37() As String
            Get
                Return ResourceManager.GetString("W37", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W38() As String
            Get
                Return ResourceManager.GetString("W38", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W39() As String
            Get
                Return ResourceManager.GetString("W39", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W4() As String
            Get
                Return ResourceManager.GetString("W4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W40() As String
            Get
                Return ResourceManager.GetString("W40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W41() As String
            Get
                Return ResourceManager.GetString("W41", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W42() As String
            Get
                Return ResourceManager.GetString("W42", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W43() As String
            Get
                Return ResourceManager.GetString("W43", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W43A() As String
            Get
                Return ResourceManager.GetString("W43A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W44() As String
            Get
                Return ResourceManager.GetString("W44", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W45() As String
            Get
                Return ResourceManager.GetString("W45", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W46() As String
            Get
                Return ResourceManager.GetString("W46", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W47() As String
            Get
                Return ResourceManager.GetString("W47", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W5() As String
            Get
                Return ResourceManager.GetString("W5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W6() As String
            Get
                Return ResourceManager.GetString("W6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W7() As String
            Get
                Return ResourceManager.GetString("W7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W8() As String
            Get
                Return ResourceManager.GetString("W8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W9() As String
            Get
                Return ResourceManager.GetString("W9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W9A() As String
            Get
                Return ResourceManager.GetString("W9A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property W9B() As String
            Get
                Return ResourceManager.GetString("W9B", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF1() As String
            Get
                Return ResourceManager.GetString("WF1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF10() As String
            Get
                Return ResourceManager.GetString("WF10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF11() As String
            Get
                Return ResourceManager.GetString("WF11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF12() As String
            Get
                Return ResourceManager.GetString("WF12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF13() As String
            Get
                Return ResourceManager.GetString("WF13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF15() As String
            Get
                Return ResourceManager.GetString("WF15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF16() As String
            Get
                Return ResourceManager.GetString("WF16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF17() As String
            Get
                Return ResourceManager.GetString("WF17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF2() As String
            Get
                Return ResourceManager.GetString("WF2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF3() As String
            Get
                Return ResourceManager.GetString("WF3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF4() As String
            Get
                Return ResourceManager.GetString("WF4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF5() As String
            Get
                Return ResourceManager.GetString("WF5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF6() As String
            Get
                Return ResourceManager.GetString("WF6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF7() As String
            Get
                Return ResourceManager.GetString("WF7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF8() As String
            Get
                Return ResourceManager.GetString("WF8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WF9() As String
            Get
                Return ResourceManager.GetString("WF9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Z11() As String
            Get
                Return ResourceManager.GetString("Z11", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
