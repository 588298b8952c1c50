using System;

namespace PDFXEdit {
public enum UIX_ObjStyleFlags {
	UIX_ObjStyle_NeedPreEvent = 0x0001,
	UIX_ObjStyle_TabStop = 0x0002,
	UIX_ObjStyle_NoBorder = 0x0004,
	UIX_ObjStyle_NoScrollDevice = 0x0008,
	UIX_ObjStyle_Transparent = 0x0010,
	UIX_ObjStyle_NoInnerShadow = 0x0020,
	UIX_ObjStyle_NoBackground = 0x0040,
	UIX_ObjStyle_NeedPostEvent = 0x0080,
	/// <summary>
	/// _UIX_ObjStyle_Last_ equals the highest bit in use, so a new style bit goes above 0x0080.
	/// Control-specific style enums start their bits at 0x0100, so this range must stay below it.
	/// </summary>
	_UIX_ObjStyle_Last_ = 0x0080
};

public enum UIX_ObjStyleExFlags {
	UIX_ObjStyleEx_NeedPostRenderEvent = 0x0001,
	UIX_ObjStyleEx_SimpleWndWrapper = 0x0002,
	UIX_ObjStyleEx_DropTarget = 0x0004,
	UIX_ObjStyleEx_DragSource = 0x0008,
	/// <summary>
	/// _UIX_ObjStyleEx_Last_ is 0x0800 while the highest defined bit is 0x0008, so this marker is
	/// not the highest bit in use.
	/// </summary>
	_UIX_ObjStyleEx_Last_ = 0x0800
};

/// <summary>
/// These codes travel as UIX_NotifyInfo.nCode to and from the native component. Values are part of
/// the binary contract and must not be renumbered.
/// </summary>
public enum UIX_NotifyCodes {
	_UIX_Notify_Base_First_ = 0x0000,
	UIX_Notify_Click = 0x0001,
	UIX_Notify_DblClick = 0x0002,
	UIX_Notify_Clicked = 0x0003,
	UIX_Notify_DblClicked = 0x0004,
	UIX_Notify_Changed = 0x0005,
	UIX_Notify_SelChanged = 0x0006,
	UIX_Notify_SelChanging = 0x0007,
	UIX_Notify_InputFocusChanged = 0x0008,
	UIX_Notify_BeforeShowPopup = 0x0009,
	UIX_Notify_PopupShowed = 0x000A,
	UIX_Notify_BeforeHidePopup = 0x000B,
	UIX_Notify_PopupClosed = 0x000C,
	UIX_Notify_KeyDown = 0x000D,
	UIX_Notify_Char = 0x000E,
	UIX_Notify_KeyUp = 0x000F,
	UIX_Notify_SysKeyDown = 0x0010,
	UIX_Notify_SysKeyUp = 0x0011,
	UIX_Notify_MouseWheel = 0x0012,
	UIX_Notify_Commit = 0x0013,
	UIX_Notify_Update = 0x0014,
	UIX_Notify_ItemToggled = 0x0015,
	UIX_Notify_ItemChecked = 0x0016,
	UIX_Notify_ContextMenu = 0x0017,
	/// lParam = 0, wParam = pushscroll
	/// Return: zero - не подавлять дальнейшую обработку мыши на этом объекте
	///   ненулевое - запретить обработку мыши после окончания захвата
	UIX_Notify_BeginTrack = 0x0018,
	UIX_Notify_EndTrack = 0x0019,

	/// The notification is sent by the container when the mouse moves over the new item.
	/// Set wParam to a container line number,
	/// or -1 if there is no item under the mouse pointer,
	/// or -2 if cursor enter to the item which is not located under the mouse pointer.
	UIX_Notify_HotItemChanged = 0x001A,
	
	/// The notification code is sent with the wParam parameter set to an IUIX_ScrollContainer side type.
	/// The lParam parameter points to an UIX_ScrollChangedNotifyData structure.
	/// QI for IUIX_ScrollContainer interface from a notification source object to get a scroll container info.
	UIX_Notify_ScrollChanged = 0x001B,

	// !!! NEVER CHANGE THIS NUMBERS !!!
	UIX_Notify_MouseEnter = 0x001C,		// Вход курсора в объект
	UIX_Notify_MouseExit = 0x001D,		// Выход курсора из объекта
	
	UIX_Notify_PropSheetPage_Validate = 0x001E,
	UIX_Notify_PropSheetPage_BeforeDeactivate = 0x001F,
	UIX_Notify_PropSheetPage_Activated = 0x0020,
	UIX_Notify_PropSheetPage_Apply = 0x0021,
	
	UIX_Notify_ComboEdit_Changed = 0x0022,
	UIX_Notify_ComboEdit_SelChanged = 0x0023,
	UIX_Notify_ComboEdit_SelChanging = 0x0024,
	
	UIX_Notify_ExecCmd = 0x0025,			// Пользователь выбрал команду на панели команд
	UIX_Notify_CmdLine_Minimized = 0x0026,	// Линия команд была свернута
	UIX_Notify_CmdLine_Expanded = 0x0027,	// Линия команд была возвращена
	UIX_Notify_CmdPane_Minimized = 0x0028,	// Панель команд была свернута
	UIX_Notify_CmdPane_Expanded = 0x0029,	// Панель команд была возвращена
	UIX_Notify_MenuItemClicked = 0x002A,	// Выбран пункт меню
	UIX_Notify_CmdBar_Expanded = 0x002B,	// Панель/линия команд была возвращена
	UIX_Notify_CmdBar_Minimized = 0x002C,	// Панель/линия команд была свернута
	
	/// <summary>
	/// Codes are grouped into ranges with First/Last markers: base up to 0x64, layout 0x65 to 0x96,
	/// property list 0x97 to 0xC8. New codes in a group must stay inside its range.
	/// </summary>
	_UIX_Notify_Base_Last_ = 0x0064,

	/// UIX_Layout Base	
	_UIX_Notify_Layout_First_ = 0x0065,
	
	UIX_Notify_Layout_ItemActivated = 0x0066,		// wParam - UIX_LayoutItem, lParam - 0
	/// <summary>
	/// lParam points to a result the handler writes to, not to a value.
	/// </summary>
	UIX_Notify_Layout_BeforeHideItem = 0x0067,		// wParam - UIX_LayoutItem, lParam - &result
	UIX_Notify_Layout_ItemHidden = 0x0068,			// wParam - UIX_LayoutItem, lParam - was visible
	UIX_Notify_Layout_AddNewTabs = 0x0069,			// wParam - UIX_LayoutItem, lParam - count
	UIX_Notify_Layout_ShowSortedTabs = 0x006A,		// wParam - UIX_LayoutItem, lParam - 0
	UIX_Notify_Layout_ShowTabsThumbs = 0x006B,		// wParam - UIX_LayoutItem, lParam - 0+/1-
	UIX_Notify_Layout_ShowContextMenu = 0x006C,		// wParam - IUIX_Menu*, lParam - UIX_LayoutItem
	/// <summary>
	/// In this one code, and in EndDragItem, lParam and wParam are swapped relative to the
	/// neighbouring layout codes: the item comes in lParam.
	/// </summary>
	UIX_Notify_Layout_BeginDragItem = 0x006D,		// lParam - UIX_LayoutItem, wParam - flags
	UIX_Notify_Layout_EndDragItem = 0x006E,			// lParam - UIX_LayoutItem, wParam - 0
	UIX_Notify_Layout_NewParents = 0x006F,			// wParam - 0, lParam - 0
	UIX_Notify_Layout_Changed = 0x0070,				// wParam - 0, lParam - 0
	UIX_Notify_Layout_BeginFullScreen = 0x0071,
	UIX_Notify_Layout_PreEndFullScreen = 0x0072,
	UIX_Notify_Layout_EndFullScreen = 0x0073,

	_UIX_Notify_Layout_Last_ = 0x0096,

	_UIX_Notify_PropList_First_ = 0x0097,

	UIX_Notify_PropList_ItemClicked = 0x0098,
	UIX_Notify_PropList_ItemDblClicked = 0x0099,
	UIX_Notify_PropList_ItemKeyDown = 0x009A,
	
	
	_UIX_Notify_PropList_Last_ = 0x00C8,

	UIX_Notify_CmdCustomized = 0x00C9,				// The customization dialog has been closed
	
	/// Notifications for UIX range navigator object	
	UIX_Notify_RangesNavigator_BeforeDeleteRange = 0x00CA,// pData == UIX_UserRange*
	UIX_Notify_RangesNavigator_AfterDeleteRange = 0x00CB,// pData == UIX_UserRange*
	UIX_Notify_RangesNavigator_BeforeAddNewRange = 0x00CC,// pData == UIX_UserRange*
	UIX_Notify_RangesNavigator_AfterAddNewRange = 0x00CD,// pData == UIX_UserRange*
	UIX_Notify_RangesNavigator_CannotDeleteFirstRange = 0x00CE, // pData == nullptr
	UIX_Notify_RangeChanged = 0x00CF,				// значение диапазона навигатора было изменено

	UIX_Notify_PropSheetPage_Disable = 0x00D0,		// MODUI Only

	/// <summary>
	/// _UIX_Notify_End_ is one past the last defined code.
	/// </summary>
	_UIX_Notify_End_ = 0x00D1,
};

public enum UIX_TouchServiceFlags {
	/// Отображать контекстное меню при долгом удержании пальца. 
	UIX_TouchService_ContextMenu   = 0x0001,
	/// Поддерживать горизонтальную прокрутку перетаскиванием
	UIX_TouchService_ScrollByX     = 0x0002,
	/// Поддерживать вертикальную прокрутку перетаскиванием
	UIX_TouchService_ScrollByY     = 0x0004,
	/// <summary>
	/// ScrollByXY is exactly ScrollByX | ScrollByY (0x2 | 0x4 = 0x6), so testing for it with &amp;
	/// needs an equality check against 0x6.
	/// </summary>
	UIX_TouchService_ScrollByXY    = 0x0006, /// UIX_TouchService_ScrollByX | UIX_TouchService_ScrollByY
	/// Флаг инициирует прокрутку после отрыва пальца и позволяет продолжить процесс при 
	/// достижении граничного положения до тех пор пока палец не будет отведен от контрола
	UIX_TouchService_InertialScroll= 0x0008,
	UIX_TouchService_Rotate        = 0x0010,
	UIX_TouchService_Zoom          = 0x0020,
	UIX_TouchService_SimpleScroll  = 0x0040,
};

public enum UIX_TouchProcState {
	UIX_TouchProc_NoGesture,
	UIX_TouchProc_DetectGesture,
	UIX_TouchProc_Gesture,
};

public enum UIX_ProgressState {
	UIX_ProgressState_Normal = 0,
	UIX_ProgressState_Warning = 1,
	UIX_ProgressState_Error = 2
};

/// <summary>
/// The low byte (UIX_ShowPopup_Align_Mask) selects the alignment. Align_TB is 0, so it is the
/// alignment used whenever no alignment bit is set and cannot be tested with &amp;.
/// </summary>
public enum UIX_ShowPopupFlags {
	// !!! НЕ МЕНЯТЬ !!! БУДЕТ ИСПОЛЬЗОВАТЬСЯ ЯДРОМ
	UIX_ShowPopup_Align_LL = 0x0001,
	UIX_ShowPopup_Align_TB = 0x0000,
	UIX_ShowPopup_Align_LR = 0x0002,
	UIX_ShowPopup_Align_RR = 0x0004,
	UIX_ShowPopup_Align_RL = 0x0008,
	UIX_ShowPopup_Align_BT = 0x0010,
	UIX_ShowPopup_Align_TT = 0x0020,
	UIX_ShowPopup_Align_BB = 0x0040,
	UIX_ShowPopup_Align_Mask = 0xFF,

	// !!! НЕ ТРОГАТЬ ЭТИ КОНСТАНТЫ !!!!
	UIX_ShowPopup_NoChild = 0x0100,
	UIX_ShowPopup_NoAnim = 0x0200,
	UIX_ShowPopup_NoBorder = 0x0400,
	UIX_ShowPopup_DestroyContentOnClose = 0x0800,
	UIX_ShowPopup_Modal = 0x1000,
	UIX_ShowPopup_Inside = 0x2000, /// Объект звплывающей панели становится вложенным для элемента, использовавшегося для ее отображения 
	UIX_ShowPopup_FreePos = 0x4000, /// Если TRUE, параметры позиционирования будут сохранены для дальнейшего использования
	UIX_ShowPopup_KeepContextInfo = 0x8000, /// Если TRUE, pContextInfo, nContextInfoCount не разрушаются при закрытии попапа
};

public enum UIX_ObjModalFlags {
	UIX_ObjModal_AppModal = 0x0001,
	UIX_ObjModal_NoCenterByOwner = 0x0002,
	UIX_ObjModal_CenterByScreen = 0x0004,
};

public enum UIX_ObjShowThroughFlags {
	UIX_ObjShowThrough_SkipTop = 0x0001, /// Не скрывать верхний объект, показавшийся через данный
	UIX_ObjShowThrough_SkipEmbeddedTop = 0x0002, ///< Не скрывать верхний объект, показавшийся в лоб данному
	UIX_ObjShowThrough_ActivateTop = 0x0004, ///<Не скрывать верхний объект, и принудительно его активировать
};



public enum UIX_LayoutItemTypes {
	UIX_LayoutItem_Undefined = 0,
	UIX_LayoutItem_Tab = 1,
	UIX_LayoutItem_Frame = 2
};


public enum UIX_TooltipStyleFlags {
	UIX_TooltipStyle_Balloon = 0x0100,

	UIX_TooltipStyle_FreePos = 0x0200,
};

public enum UIX_TextVAlign {
	UIX_TextVAlign_Unk = 0,
	UIX_TextVAlign_Top = 1,
	UIX_TextVAlign_Middle = 2,
	UIX_TextVAlign_Bottom = 3,
};

public enum UIX_TextAlign {
	UIX_TextAlign_Unknown = 0,  /// unknown. Must resolves to UIX_TextAlign_Right or UIX_TextAlign_Left
	UIX_TextAlign_Right = 1,    /// right aligned
	UIX_TextAlign_Left = 2,		/// left aligned
	UIX_TextAlign_Center = 3,   /// centered
	UIX_TextAlign_Justify = 4,	/// justified all but last lines
	UIX_TextAlign_JustifyAll = 5,/// justified all lines including last
	UIX_TextAlign_Radix = 6 };    /// aligned at the radix character

public enum UIX_TextDir {
	UIX_TextDir_LTR = 0,   /// Left-Right. Must resolves to "horz" or "vert-l2r"
	UIX_TextDir_RTL = 1,   /// Right-Left. Must resolves to "rtl"
	UIX_TextDir_Mixed = 2, /// Context dependent. Must resolves to UIX_TextDir_LTR or UIX_TextDir_RTL
};

public enum UIX_RichTextType {
	UIX_RichText_Native = 0,
	UIX_RichText_RTF = 1,
	UIX_RichText_XFA = 2
};

public enum UIX_ParaFormatMask {
	UIX_ParaFormat_Align = 0x00000001,
	UIX_ParaFormat_StartIndent = 0x00000002,
	UIX_ParaFormat_HangingIndent = 0x00000004,
	UIX_ParaFormat_LineSpacing = 0x00000008,
	UIX_ParaFormat_MarginTop = 0x00000010,
	UIX_ParaFormat_MarginBottom = 0x00000020,
	UIX_ParaFormat_MarginLeft = 0x00000040,
	UIX_ParaFormat_MarginRight = 0x00000080,
	UIX_ParaFormat_DefTab = 0x00000100,
	UIX_ParaFormat_TabStops = 0x00000200,
	UIX_ParaFormat_VAlign = 0x00008000,	/// UIX_TextVAlign
	UIX_ParaFormat_Radix = 0x00010000,	/// UIX_STD::TCHAR - character that is used for alignment aligned values
	UIX_ParaFormat_TextDir = 0x00020000 /// UIX_TextDir
};

public enum UIX_TabStopAlign {
	UIX_TSA_Left = 0,
	UIX_TSA_Center = 1,
	UIX_TSA_Right = 2,
	UIX_TSA_After = 3,
	UIX_TSA_Before = 4,
	UIX_TSA_Decimal = 5
};

public enum UIX_TabStopLeaderType {
	UIX_TSLT_Space = 0,
	UIX_TSLT_Dots = 1,
	UIX_TSLT_DashDots = 2,
	UIX_TSLT_Dash = 3,
	UIX_TSLT_Solid = 4,
	UIX_TSLT_Content = 5
};

public enum UIX_OriginPointName {
	UIX_Origin_TopLeft = 0,
	UIX_Origin_TopMiddle = 1,
	UIX_Origin_TopRight = 2,
	UIX_Origin_MiddleRight = 3,
	UIX_Origin_BottomRight = 4,
	UIX_Origin_BottomMiddle = 5,
	UIX_Origin_BottomLeft = 6,
	UIX_Origin_MiddleLeft = 7,
	UIX_Origin_MiddleMiddle = 8,
	
	_UIX_Origin_End = 9
};

public enum UIX_ScrollNotifyTypes {
	UIX_ScrollNotify_Line = 0x0001,
	UIX_ScrollNotify_Page = 0x0002,
	UIX_ScrollNotify_NewPos = 0x0003,
	UIX_ScrollNotify_Delta = 0x0004
};

public enum UIX_ScrollContainerSideTypes {
	/// Сторона контейнера, ползунки которой реально задействованы
	UIX_ScrollContainerSide_ScrollVert = 0x0001,
	UIX_ScrollContainerSide_ScrollHorz = 0x0002,
	UIX_ScrollContainerSide_ScrollCorn = 0x0003,

	/// Стороны, которые могут быть задействованы для ввода контента
	/// Внешние
	UIX_ScrollContainerSide_Top = 0x0004,
	UIX_ScrollContainerSide_Bottom = 0x0005,
	UIX_ScrollContainerSide_Left = 0x0006,
	UIX_ScrollContainerSide_Right = 0x0007,
	/// Внутренние
	UIX_ScrollContainerSide_TopIn = 0x0008,
	UIX_ScrollContainerSide_BottomIn = 0x0009,
	UIX_ScrollContainerSide_LeftIn = 0x000a,
	UIX_ScrollContainerSide_RightIn = 0x000b
};

public enum UIX_StdFont {
	UIX_StdFont_Default = 0,

	UIX_StdFont_Dialog = 1,
	UIX_StdFont_Command = 2,

	// списки и редактируемые поля
	UIX_StdFont_Normal = 3,
	UIX_StdFont_Bold = 4,
	UIX_StdFont_Italic = 5,
	UIX_StdFont_BoldItalic = 6,
	
	// гиперссылки
	UIX_StdFont_NormalUnderline = 7,
	
	// шрифты диалогов
	UIX_StdFont_DlgNormal = 8,
	UIX_StdFont_DlgBold = 9,
	UIX_StdFont_DlgItalic = 10,
	UIX_StdFont_DlgBoldItalic = 11,
	
	// шрифты для панели команд
	UIX_StdFont_CmdNormal = 12,
	UIX_StdFont_CmdBold = 13,

	// Arial 12 pt
	UIX_StdFont_Arial12 = 14,

	_UIX_StdFont_End_ = 15
};

public enum UIX_StdColor {
	UIX_StdColor_Base		= 0, /// цвет выступающих элэментов
	UIX_StdColor_BaseLight	= 1, /// Цвет света на элемнете с базовым цветом (должен быть светлее базового цвета)
	UIX_StdColor_BaseDark	= 2, /// Цвет тени на элемнете с базовым цветом (должен быть темнее базового цвета)
	UIX_StdColor_Window		= 3, /// цвет заливки объета	
	UIX_StdColor_CtlBg		= 4, /// цвет фона кнопки, списка и т.п.
	UIX_StdColor_Text		= 5, /// цвет списка, текста
	UIX_StdColor_GrayText	= 6, /// цвет неактивного текста
	UIX_StdColor_DlgGrayText = 7,	/// цвет неактивного текста на диалогах, панели команд
	UIX_StdColor_DlgSemiGrayText = 8,	/// цвет полу неактивного текста на диалогах, панели команд
	UIX_StdColor_CtlGrayText = 9, /// цвет неактивного текста в элементах управления, радиокнопках, спинах, комбо
	UIX_StdColor_CtlSel		= 10, /// цвет фона выделеного текста
	UIX_StdColor_CtlSelInactive = 11, /// цвет фона выделеного текста на неактивном объекте
	UIX_StdColor_CtlHot		= 12, /// цвет фона активного элемента списка, кнопки
	UIX_StdColor_Tip		= 13, /// цвет выделования в объекте
	UIX_StdColor_TipLight	= 14, /// Цвет света на элемнете с color_tip и bc_tip
	UIX_StdColor_CueText	= 15, /// цвет выделения объекта
	UIX_StdColor_Header		= 16, /// Цвет заголовков
	UIX_StdColor_HeaderDisabled = 17, /// Цвет неактивных объектов, окрашенных цветом _Header
	UIX_StdColor_MainBg		= 18, /// Цвет наших UI менеджереньев
	UIX_StdColor_DlgBg		= 19, /// Цвет фона диалогов
	UIX_StdColor_PgBg		= 20, /// Цвет фона страниц свойств

	_UIX_StdColor_End_	= 21
};

public enum UIX_StdClasses {
	UIX_StdClass_Blank = 0,
	UIX_StdClass_Dialog = 1,
	UIX_StdClass_Button = 2,
	UIX_StdClass_ScrollBar = 3,
	UIX_StdClass_ScrollContainer = 4,
	UIX_StdClass_Edit = 5,
	UIX_StdClass_List = 6,
	UIX_StdClass_Label = 7,
	UIX_StdClass_PopupContainer = 8,
	UIX_StdClass_ComboButton = 9,
	UIX_StdClass_Combo = 10,
	UIX_StdClass_Picture = 11,
	UIX_StdClass_OriginSelector = 12,
	UIX_StdClass_ControlsLock = 13,
	UIX_StdClass_Group = 14,
	UIX_StdClass_Frame = 15,
	UIX_StdClass_Layout = 16,
	UIX_StdClass_Spin = 17,
	UIX_StdClass_Tooltip = 18,
	UIX_StdClass_CmdBar = 19,
	UIX_StdClass_CmdPane = 20,
	UIX_StdClass_Tree = 21,
	UIX_StdClass_Ruler = 22,
	UIX_StdClass_Slider = 23,
	UIX_StdClass_IndexNavigator = 24,
	UIX_StdClass_ColorPicker = 25,
	UIX_StdClass_PropSheetPage = 26,
	UIX_StdClass_PropSheets = 27,
	UIX_StdClass_CmdColorBtn = 28,
	UIX_StdClass_Progress = 29,
	UIX_StdClass_GuideLinesBtn = 30,
	UIX_StdClass_InfoBtn = 31,
	UIX_StdClass_PropList = 32,
	UIX_StdClass_RangesNavigator = 33,
	UIX_StdClass_IndProgress = 34,
	UIX_StdClass_ToggleBtn = 35,

	_UIX_StdClass_End_ = 36
};

public enum UIX_ScrollBarStyleFlags {
	UIX_ScrollBarStyle_Horz = 0x0100,
	UIX_ScrollSimlifiedStyle = 0x0200
};

/// <summary>
/// The three fields are in this order in native memory. nViewPos and nViewSize describe the visible
/// window within nAllSize.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
public struct UIX_ScrollBarInfo {
	public int     nAllSize;
	public int     nViewPos;
	public int     nViewSize;
};

public enum UIX_SliderStyleFlags {
	UIX_SliderStyle_Vertical =				0x0100,
	UIX_SliderStyle_NoStick =				0x0200,
	UIX_SliderStyle_HideTicks =				0x0400,
	UIX_SliderStyle_BottomRightTicks =		0x1000,
	UIX_SliderStyle_TopLeftTicks =			0x2000,
	UIX_SliderStyle_MiddleTicks =			0x4000
};

public enum UIX_ScrollStyleFlags {
	UIX_ScrollStyle_Vert			= 0x00000100,
	UIX_ScrollStyle_Horz			= 0x00000200,
	UIX_ScrollStyle_VertPerm		= 0x00000400,
	UIX_ScrollStyle_HorzPerm		= 0x00000800,
	/// <summary>
	/// AllPerm is VertPerm | HorzPerm (0x400 | 0x800 = 0xC00).
	/// </summary>
	UIX_ScrollStyle_AllPerm			= 0x00000c00,
	UIX_ScrollStyle_VertLeft		= 0x00001000,
	UIX_ScrollStyle_HorzTop			= 0x00002000,
	UIX_ScrollStyle_VertDisabled	= 0x00004000,
	UIX_ScrollStyle_HorzDisabled	= 0x00008000,
	UIX_ScrollStyle_VertHidden		= 0x00010000,
	UIX_ScrollStyle_HorzHidden		= 0x00020000,
	UIX_ScrollStyle_Custom			= 0x00040000, /// необходимо обработать уведомление для левой клавиши
	/// В режиме UIX_ScrollStyle_Custom нотификация идет только при клике по кнопкам скроллбар
	/// В случае обработки нотификации необходимо вызвать IUIX_ScrollContainer::OnScroll
	UIX_ScrollStyle_HideNClients	= 0x00080000,
};

public enum UIX_RulerStyleFlags {
	UIX_RulerStyle_Vertical = 0x0100,
	UIX_RulerStyle_ShowCursor = 0x0200,
	UIX_RulerStyle_ShowMarkers = 0x0400,
	UIX_RulerStyle_DragMarkers = 0x0800,
	UIX_RulerStyle_ShowFractions = 0x1000,
	UIX_RulerStyle_Inverted = 0x2000
};

public enum UIX_RulerMarkerFlags {
	UIX_RulerMarker_ReadOnly = 0x01
};

public enum UIX_IndexNavStyleFlags {
	/// параметры для линейки остаются в силе
};

public enum UIX_RangesNavigatorStyleFlags {
	UIX_RangesNavigatorStyle_NoUndoRedo = 0x0100,
	UIX_RangesNavigatorStyle_NoLabels = 0x0200,
	UIX_RangesNavigatorStyle_ZeroBasedLabels = 0x0400,
	UIX_RangesNavigatorStyle_FixedRanges = 0x0800,
	UIX_RangesNavigatorStyle_NoTooltip = 0x1000,
	UIX_RangesNavigatorStyle_NoZoomByMouseWheel = 0x2000,
	UIX_RangesNavigatorStyle_NoScrollByMouseWheel = 0x4000,
};

public enum UIX_PropItemHTFlags {
	UIX_PropItemHT_Title  = 0x1000,
	UIX_PropItemHT_Value  = 0x2000,
	UIX_PropItemHT_Button = 0x4000,
	UIX_PropItemHT_Hint   = 0x8000,
};

public enum UIX_PropType {
	UIX_PropType_Bool = 0,
	UIX_PropType_BoolYesNo = 1,
	UIX_PropType_String = 2,
	UIX_PropType_Int = 3,
	UIX_PropType_Int64 = 4,
	UIX_PropType_Double = 5,
	UIX_PropType_Color = 6,
	UIX_PropType_NamedValues = 7,
	UIX_PropType_Custom = 8,
	_UIX_PropType_Last_ = 9
}
public enum UIX_PropStyleFlags {
	UIX_PropStyle_Disabled = 0x0001,
	UIX_PropStyle_ReadOnly = 0x0002,
	UIX_PropStyle_Static = 0x0004,
	UIX_PropStyle_StaticEdit = 0x0200,
	
	UIX_PropStyle_HasButton = 0x0008,
	UIX_PropStyle_HasSpin = 0x0010,
	UIX_PropStyle_SpellCheck = 0x0020,
	UIX_PropStyle_ButtonAlwaysEnabled = 0x0040,
	UIX_PropStyle_TextBold = 0x0080,
	UIX_PropStyle_TextGray = 0x0100,
	UIX_PropStyle_MultiLine = 0x0400,
	UIX_PropStyle_CommitOnSelChange = 0x1000,
	UIX_PropStyle_NotifyChangeOnSpin = 0x2000,

	UIX_PropStyle_Hint_Warning = 0x010000,
	UIX_PropStyle_Hint_Info = 0x020000,

	/// <summary>
	/// Hint kinds live in bits 16 to 19. (style &amp; Hint__Mask_) &gt;&gt; Hint__Shift_ gives 1
	/// for Warning and 2 for Info.
	/// </summary>
	UIX_PropStyle_Hint__Mask_ = 0x0F0000,
	[System.Runtime.InteropServices.TypeLibVar((short)64)]
	UIX_PropStyle_Hint__Shift_ = 16
}

public enum UIX_PropSheetsStyleFlags {
	UIX_PropSheetsStyle_ShowApplyBtn = 0x0100,
	UIX_PropSheetsStyle_ShowAdvancedBtn = 0x0200
};

public enum UIX_ProgressStyleFlags {
	UIX_ProgressStyle_Indeterminate = 0x0100
};

public enum UIX_PictureStyleFlags {
	UIX_PictureStyle_Right =	0x00000100,	// картинка будет прижата к правой границе
	UIX_PictureStyle_Bottom =	0x00000200,	// картинка будет прижата к нижней границе
	UIX_PictureStyle_Center =	0x00000400,	// горизонтальное выравнивание по центру
	UIX_PictureStyle_VCenter =	0x00000800,	// вертикальное выравнивание по центру
	UIX_PictureStyle_Line =		0x00001000,	// горизонтальная линия
	/// <summary>
	/// LineVert (0x3000) includes the Line bit (0x1000), so testing Line with &amp; also matches
	/// vertical lines. Compare the masked value instead.
	/// </summary>
	UIX_PictureStyle_LineVert =	0x00003000,	// вертикальная линия
	UIX_PictureStyle_Frame =	0x00004000,	// рамка по периметру
	UIX_PictureStyle_HandCursor	= 0x00008000, // курсор "Рука", сигнализирующий что контрол нажимается
	UIX_PictureStyle_MouseTransp	= 0x00010000 // mouse transparent
};

public enum UIX_FrameStyleFlags {
	UIX_FrameStyle_Right		= 0x00000100,	// картинка будет прижата к правой границе
	UIX_FrameStyle_Bottom		= 0x00000200,	// картинка будет прижата к нижней границе
	UIX_FrameStyle_Center		= 0x00000400,	// горизонтальное выравнивание по центру
	UIX_FrameStyle_VCenter		= 0x00000800,	// вертикальное выравнивание по центру
	UIX_FrameStyle_Line			= 0x00001000,	// горизонтальная линия
	/// <summary>
	/// As with the picture style, LineVert contains the Line bit: 0x3000 = 0x1000 | 0x2000.
	/// </summary>
	UIX_FrameStyle_LineVert		= 0x00003000,	// вертикальная линия
	UIX_FrameStyle_Frame		= 0x00004000,	// рамка по периметру
	UIX_FrameStyle_Bevel		= 0x00008000,	// рамка по периметру в виде уступа
	UIX_FrameStyle_Etched		= 0x00010000	// линия или рамка в виде вытавленного или вдавленного ребра
};

public enum UIX_SpinStyleFlags {
	UIX_SpinStyle_Horz =	0x00000100,
	UIX_SpinStyle_Flat =	0x00000200
};

public enum UIX_CmdLineStyleFlags {
	UIX_CmdLineStyle_LargeIcons = 0x00000100,
	UIX_CmdLineStyle_MRU = 0x00000200
};
public enum UIX_CmdPaneDrawFlags {
};
public enum UIX_CmdProgressStyleFlags {
	UIX_CmdProgressStyle_ShowPercentsText = 0x00000100
};

public enum UIX_ControlsLockStyleFlags {
	UIX_ControlsLockStyle_CanBeClosed = 0x00001000
};

public enum UIX_SetDragDataFlags {
	UIX_SetDragData_NoCopy = 1,
	UIX_SetDragData_AllowDuplicates = 2,
	UIX_SetDragData_External = 4
};

public enum UIX_LayoutDockFlags {
	UIX_LayoutDock_Pinned = 256,
	UIX_LayoutDock_PinableLeft = 512,
	UIX_LayoutDock_PinableRight = 1024,
	UIX_LayoutDock_PinableTop = 2048,
	UIX_LayoutDock_PinableBottom = 4096
};

/// <summary>
/// Values after the first are implicit and count up from 0, so inserting a member renumbers all
/// later ones in the native contract.
/// </summary>
public enum UIX_FrameStyle {
	UIX_FrameStyle_PopupTip = 0, /// Выпуклая грань со светом и тенью + тень.
	UIX_FrameStyle_PopupTipFlat, /// Выпуклая грань со светом и тенью.
	UIX_FrameStyle_PopupTipFlatLR1, /// Рамка со светом справа
	UIX_FrameStyle_PopupTipFlatLR2, /// Полурамка со светом по бокам
	UIX_FrameStyle_PopupTipRect, /// Просто линия
	UIX_FrameStyle_Flat, /// Плоская белая поверхность
	UIX_FrameStyle_Left1, /// Грань со светом слева
	UIX_FrameStyle_Right1, /// Грань с тенью справа
	UIX_FrameStyle_Top1, /// Грань со светом сверху
	UIX_FrameStyle_Bottom1, /// Грань с тенью снизу
	UIX_FrameStyle_Sunk1, /// Вогнутая грань
	UIX_FrameStyle_Sunk2, /// Вогнутая грань толще
};

/// <summary>
/// The low byte (UIX_MsgBox_ButtonsMask) holds one button-set value, not bits. For example,
/// 0x00000003 (YesNo) is not OK | OkCancel. Compare (nStyle &amp; 0xFF) for equality instead of
/// testing single bits.
/// </summary>
public enum UIX_MsgBoxStyleFlags {
	UIX_MsgBox_OK =			0x00000001,
	UIX_MsgBox_OkCancel =	0x00000002,
	UIX_MsgBox_YesNo =		0x00000003,
	UIX_MsgBox_RetryCancel =0x00000004,
	UIX_MsgBox_Cancel =		0x00000005,
	UIX_MsgBox_Close =		0x00000006,
	UIX_MsgBox_YesNoCancel =0x00000010,
	UIX_MsgBox_AbortRetryIgnore = 0x00000020,
	UIX_MsgBox_CancelTryContinue = 0x00000030,
	UIX_MsgBox_IgnoreIgnoreAllAbort = 0x00000040,
	UIX_MsgBox_YesYesToAllNoNoToAllCancel = 0x00000050,
	UIX_MsgBox_IgnoreCancel = 0x00000060,
	UIX_MsgBox_YesCancel = 0x00000070,
	UIX_MsgBox_ButtonsMask = 0x000000FF,

	/// <summary>
	/// Icon values 0x100 to 0x400 are likewise an enumeration inside UIX_MsgBox_IconMask. Extract
	/// them with (nStyle &amp; 0xF00), so IconWarning (0x300) is not read as IconInfo |
	/// IconQuestion.
	/// </summary>
	UIX_MsgBox_IconInfo =	0x00000100,
	UIX_MsgBox_IconQuestion=0x00000200,
	UIX_MsgBox_IconWarning=	0x00000300,
	UIX_MsgBox_IconError=	0x00000400,
	UIX_MsgBox_IconMask=	0x00000F00,

	/// <summary>
	/// From 0x1000 upward each value is an independent bit that may be ORed with one button set and
	/// one icon. For example, YesNo | IconQuestion | AppModal gives unchecked((int)0x80000203).
	/// </summary>
	UIX_MsgBox_PlainText =			0x00001000,
	UIX_MsgBox_PlainHeader =		0x00002000,
	UIX_MsgBox_PlainFooterText =	0x00004000,
	UIX_MsgBox_PlainRadioText =		0x00008000,
	UIX_MsgBox_PlainOptionText =	0x00010000,

	UIX_MsgBox_ReturnZeroOnEsc =	0x00020000,
	UIX_MsgBox_EditMultLine =		0x00040000,
	UIX_MsgBox_EditNoFocus =		0x00080000,
	UIX_MsgBox_OptionThreeState =	0x00100000,
	UIX_MsgBox_Edit =				0x00200000,
	UIX_MsgBox_PasswordEdit =		0x00400000,
	UIX_MsgBox_CustomButtonsNoStdIcon =			0x00800000,
	UIX_MsgBox_FooterNoStdIcon =	0x01000000,
	UIX_MsgBox_FitEdit	   =		0x02000000,
	UIX_MsgBox_EditTextRequired =	0x04000000,
	UIX_MsgBox_NoWndClose =			0x08000000,
	UIX_MsgBox_CustomButtonsAsCommands = 0x10000000,
	UIX_MsgBox_StdButtonsAsCommands = 0x20000000,

	UIX_MsgBox_CanMinimize = (int)0x40000000,
	/// <summary>
	/// 0x80000000 does not fit in a positive int, so unchecked is needed. The enum value is
	/// negative, int.MinValue, and code that tests for it must not assume styles are non-negative.
	/// </summary>
	UIX_MsgBox_AppModal = unchecked((int)0x80000000)	// 0x80000000
};

public enum UIX_FlatButtonStyleFlags {
	/// Не отрисовывать иконку и замещать ее значение свойства SetCaption
	UIX_FlatButtonStyle_NoIcon					= 0x0001,
	/// Испольовать региональную политику заглавных букв
	UIX_FlatButtonStyle_UseRegionalSettings		= 0x0002,
	/// Создавать иконку на текстовую строку
	UIX_FlatButtonStyle_CreateTextIcon			= 0x0004,
	/// Рисовать фон кнопки независимо от состояния кнопки
	UIX_FlatButtonStyle_DrawBackground			= 0x0008,
	/// Для иконки выводить ее значение свойства SetCaption
	UIX_FlatButtonStyle_SetCaptionToIcon		= 0x0010,
	UIX_FlatButtonStyle_DrawBackgroundOnCheck	= 0x0020,
	/// вывод фона кнопки pushed в виде бордюров frame_btn_down
	UIX_FlatButtonStyle_DrawPushedFrame			= 0x0040,
	/// простая отрисовка, без заливки фона и прочего
	UIX_FlatButtonStyle_BitmapStretch			= 0x0080,
};

public enum UIX_SoundPlayFlags {
	UIX_SoundPlay_Sync = 0x0001,
	UIX_SoundPlay_Loop = 0x0002,
	UIX_SoundPlay_NoStop = 0x0004
};

/// MS UIX_ListBox*
public enum UIX_ListBoxPosition {
	UIX_LBToTypedChar,
	UIX_LBToPrevText,
	UIX_LBToNextText,
	UIX_LBToFirstText,
	UIX_LBToLastText
};

/// MS IUIX_ListBox*
public enum UIX_ListBoxState {
	UIX_LBCurrItem,
	UIX_LBCurrTypedChar,
	UIX_LBPrevText,
	UIX_LBNextText,
	UIX_LBFirstText,
	UIX_LBLastText
};

/// <summary>
/// This is the only enum in the file marked [Flags], so only its ToString prints combinations. The
/// other bit enums print the number for combined values.
/// </summary>
[Flags]
public enum UIX_TrackBarFlags {
	UIX_TrackBar_Disabled = 1,
	UIX_TrackBar_Focused = 2,
	UIX_TrackBar_Inactive = 4,
	UIX_TrackBar_Indeterminate = 8,
	UIX_TrackBar_Normal = 16,
	UIX_TrackBar_Hot = 32,
	UIX_TrackBar_Pressed = 64
};

[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential,Pack=4)]
public struct UIX_ScrollChangedNotifyData {
	public tagPOINT oldViewPos;
	public tagSIZE oldAllSize;
};

[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential,Pack=4)]
public struct UIX_ScrollNotifyData {
	public int nType; /// Идентифицирует тип (свойства) изменения состояния ползунка, одно из значений UIX_ScrollNotifyTypes
	public tagPOINT ptViewPos; /// Новая позиция видимой области контейнера
	/// Флаг указывает, что необходимо использовать плавную анимированную прокрутку контейнера
	public int bSmooth;
	public int bByKey;
};

/// <summary>
/// Pack=8 lets the doubles sit on 8-byte boundaries. After the 4-byte nTag there is 4 bytes of
/// padding before nNewPos, matching the native layout.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=8)]
public struct UIX_RulerNotifyData {
	[System.Runtime.InteropServices.ComAliasName("PDFXEdit.PARAM_T")]
	public uint nTag; /// тэг этого сообщения для идентификации от какого именно маркера это пришло
	public double nNewPos; /// новая позиция, нужно учесть, что координата может быть задана в обе стороны
	public double nOldPos; /// старая позиция, полезна при проведении UNDO
	public double nStartPos; /// позиция выделения, в пределах которой перемещался маркер
	/// <summary>
	/// bVertical is a 2-byte short, not a 4-byte BOOL. Any non-zero value means vertical.
	/// </summary>
	public short bVertical; /// true если линейка вертикальна
};

/// <summary>
/// nParam1 and nParam2 carry the raw message parameters as 32-bit values, and nResult is what the
/// handler returns to the native side.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
public struct UIX_RawEvent {
	/// параметры, идентичные LPARAM и WPARAM
	[System.Runtime.InteropServices.ComAliasName("PDFXEdit.PARAM_T")]
	public uint nParam1;
	[System.Runtime.InteropServices.ComAliasName("PDFXEdit.PARAM_T")]
	public uint nParam2;
	[System.Runtime.InteropServices.ComAliasName("PDFXEdit.PARAM_T")]
	public uint nResult;
	public int nCode; /// Код события
	/// <summary>
	/// bHandled is an int BOOL. Set it to non-zero to mark the event as consumed.
	/// </summary>
	public int bHandled; /// В случае обработки этого события отсюда придет fTrue
	public tagPOINT pt;
};

[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=8)]
public struct UIX_RotateNotifyData {
	public double nRotateAngle;
	public tagPOINT ptCenter;
};

/// <summary>
/// These values are what the message box returns. They start at 1, so zero never names a button.
/// With UIX_MsgBox_ReturnZeroOnEsc set, zero can come back for Esc.
/// </summary>
public enum UIX_MsgBoxResult {
	UIX_OK = 1,
	UIX_Cancel = 2,
	UIX_Abort = 3,
	UIX_Retry = 4,
	UIX_Ignore = 5,
	UIX_Yes = 6,
	UIX_No = 7,
	UIX_Close = 8,
	UIX_Help = 9,
	UIX_Try = 10,
	UIX_Continue = 11,
	UIX_IgnoreAll = 12,
	UIX_YesToAll = 13,
	UIX_NoToAll = 14,

	/// <summary>
	/// _UIX_MsgBox_MaxRes_ is one past the last result. An array indexed by result needs this
	/// length.
	/// </summary>
	_UIX_MsgBox_MaxRes_ = 15
};

/// <summary>
/// pFrom and pFromImpl are marshaled as COM interfaces. pData is a 32-bit PARAM_T whose meaning
/// depends on nCode, for example a UIX_UserRange pointer for the range-navigator codes.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
public struct UIX_NotifyInfo {
	public int nCode;
	public int nFromID;
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	public IUIX_Obj pFrom;
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	public IUIX_ObjImpl pFromImpl;
	[System.Runtime.InteropServices.ComAliasName("PDFXEdit.PARAM_T")]
	public uint pData;
};

/// <summary>
/// Both fields are 64-bit, so style values passed here may exceed the 32-bit flag enums.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=8)]
public struct UIX_ObjStyle {
	/// то, что было в стиле до сеттинга нового
	public long nOldStyle;
	/// новое значение
	public long nNewStyle;
};

/// <summary>
/// All strings are marshaled as null-terminated UTF-16 pointers. pIcon may be null.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
public struct UIX_MsgBoxButton {
	/// ID кнопки
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
	public string pID;
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
	public string pText;
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
	public string pIconID;
	/// Icon - может быть 0				
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
	public object pIcon;
};

/// <summary>
/// Members are laid out in sequence with 4-byte packing, so the field order is the native layout.
/// Reordering, inserting or removing a field shifts every later offset, and the native side will
/// read the wrong memory.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
[System.Runtime.InteropServices.ComConversionLoss]
public struct UIX_MsgBoxConfig {
    /// Size: sizeof(UIX_MsgBoxConfig)
    public int nSize;
    /// Owner: NULL - no owner
    [System.Runtime.InteropServices.ComAliasName("PDFXEdit.HANDLE_T")]
    public uint hWndParent;
    /// Style: UIX_MsgBox_*
    public int nStyle;
    /// Title: NULL - STD title
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pTitle;
    /// Big icon ID - can be NULL
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pIconID;
    /// Big icon - can be 0 - yet can be computed by nStyle
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
    public object pIcon;
    /// Header - can be 0
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pHeader;
    /// Message Text
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pText;
    /// Thumb, one of thumb & thumbtext should be NULL
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pThumbID;
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
    public object pThumb;
    /// Иногда тумба, иногда текст слева от сообщения
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pThumbText;
    /// Radio buttons
    public int nRadioButtons;
    [System.Runtime.InteropServices.ComConversionLoss]
    public nint pRadioButtons;
    public int nSelectedRadioID;
    /// Custom buttons
    public int nCustomButtons;
    [System.Runtime.InteropServices.ComConversionLoss]
    public nint pCustomButtons;
    /// Optional state
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pOptionText;
    public int nOptionState;
    /// Footer
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pFooterText;
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pFooterIconID;
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
    public object pFooterIcon;
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pEditText;
    /// One of UIX_MsgBox*
    public int nDefautItemID;
    /// UserProc, Custom buttons & check box hook
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    public IUIX_ObjImpl pHook;
    /// Callback
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    public IUIX_MsgBoxCallback pCb;
    /// Auto click with-dual-value default button after (seconds)
    public int nAutoClickTimeout;
    /// Position
    [System.Runtime.InteropServices.ComConversionLoss]
    public nint pPos;
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)]
    public string pEditLabel;
};

/// <summary>
/// pRect is a raw pointer owned by the caller, and a zero value passes no rectangle.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
[System.Runtime.InteropServices.ComConversionLoss]
public struct UIX_ObjPos {
	public int nFlags;
	[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
	public IUIX_Obj pParent;
	public int nIndex;
	[System.Runtime.InteropServices.ComConversionLoss]
	public nint pRect;
};

/// <summary>
/// cx and cy exclude the element's edges, so borders must be added before they are compared with a
/// full window size.
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=4)]
public struct UIX_PopupMaxSize {
	public int cx;
	public int cy;
	/// cx,cy рассчитаны без учета краев элмента
	public int xWorkAreaCenter;
	public int yWorkAreaCenter;
};

/// <summary>
/// Values are implicit from 0, and Unsel is last at 8.
/// </summary>
public enum UIX_SelMenuItemCmd {
	UIX_SelMenuItemCmd_First,
	UIX_SelMenuItemCmd_Last,
	UIX_SelMenuItemCmd_FirstVisible,
	UIX_SelMenuItemCmd_LastVisible,
	UIX_SelMenuItemCmd_Up,
	UIX_SelMenuItemCmd_Down,
	UIX_SelMenuItemCmd_PageUp,
	UIX_SelMenuItemCmd_PageDown,
	UIX_SelMenuItemCmd_Unsel
};

}
