/*
 * Declares the managed view of a native COM text-edit control so .NET code can drive it. Every
 * member is a body-less InternalCall stub that the runtime routes through COM, using the interface
 * GUID and the order of declaration. A failing HRESULT from the native side surfaces as a
 * COMException. The members cover text content, selection, caret, formatting, links, paragraphs,
 * undo history and rich-text streaming. Position arguments use the UIX_EditTextPos struct or plain
 * ints. Format reads and writes go through caller-supplied IUIX_CharFormat and IUIX_ParaFormat
 * objects.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	/// <summary>
	/// The runtime uses the Guid when it queries a native object for this interface, so a cast to
	/// IUIX_Edit fails if the Guid no longer matches the native definition. Vtable slots follow
	/// declaration order, so members must not be reordered, inserted or removed.
	/// </summary>
	[ComImport, Guid("BD7FAFAA-9748-4CFC-B134-D3B2CA96B4F8"), TypeLibType((short)4288)]
	public interface IUIX_Edit : IUIX_ObjImpl
	{
		/// <summary>
		/// These first four members sit in a DispId range of their own. COM interop gives no vtable
		/// slots to members inherited from another interface, so they are declared again here and
		/// must stay first, in this order.
		/// </summary>
		[DispId(1610743808)]
		IUIX_Obj Obj
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610743808)]
			get;
		}

		/// <summary>
		/// The three event entry points share one signature. Only their slot and DispId tell them
		/// apart, so swapping the declarations would send calls to the wrong native method.
		/// </summary>
		[DispId(1610743809)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnPreEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

		[DispId(1610743810)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

		[DispId(1610743811)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnPostEvent([In][MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In][MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

		/// <summary>
		/// The getter and setter of each property share one DispId but take two consecutive vtable
		/// slots, get before set, as declared. Reordering the accessors shifts every slot after
		/// them.
		/// </summary>
		[DispId(1610809344)]
		IUIX_EditCallbacks Callbacks
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809344)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809344)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809346)]
		IUIX_EditFilterCallbacks Filter
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809346)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809346)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809348)]
		IUIX_Obj NotifyTarget
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809348)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809348)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// Declared as ushort rather than char, so callers pass a UTF-16 code unit by casting, for
		/// example (ushort)'*'.
		/// </summary>
		[DispId(1610809350)]
		ushort PasswordChar
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809350)]
			[param: In]
			set;
		}

		[DispId(1610809352)]
		int MaxLength
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809352)]
			[param: In]
			set;
		}

		/// <summary>
		/// In a COM interface a bool is marshaled as VARIANT_BOOL by default, not as a 4-byte BOOL,
		/// and this matches the native signature only while no MarshalAs overrides it.
		/// </summary>
		[DispId(1610809354)]
		bool Multiline
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809354)]
			[param: In]
			set;
		}

		[DispId(1610809356)]
		bool PasswordMode
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809356)]
			[param: In]
			set;
		}

		[DispId(1610809358)]
		IOperationHistory History
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809358)]
			get;
		}

		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Undo();

		[DispId(1610809360)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Redo();

		/// <summary>
		/// The Get variants return void and take the same [In] format objects as the Set variants.
		/// Any result can reach the caller only through the state of the objects it passed, so both
		/// objects have to exist before the call.
		/// </summary>
		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDefaultTextFormat([In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pCharFmt, [In][MarshalAs(UnmanagedType.Interface)] IUIX_ParaFormat pParaFmt);

		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetDefaultTextFormat([In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pCharFmt, [In][MarshalAs(UnmanagedType.Interface)] IUIX_ParaFormat pParaFmt);

		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTextFormat([In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pCharFmt, [In][MarshalAs(UnmanagedType.Interface)] IUIX_ParaFormat pParaFmt);

		[DispId(1610809364)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetTextFormat([In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pCharFmt, [In][MarshalAs(UnmanagedType.Interface)] IUIX_ParaFormat pParaFmt);

		/// <summary>
		/// The position struct is passed by reference, so the native side receives a pointer to the
		/// caller's UIX_EditTextPos.
		/// </summary>
		[DispId(1610809365)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetTextFormatFromPos([In] ref UIX_EditTextPos stTextPos, [In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pCharFmt, [In][MarshalAs(UnmanagedType.Interface)] IUIX_ParaFormat pParaFmt);

		[DispId(1610809366)]
		UIX_TextAlign DefaultTextAlign
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809366)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809366)]
			[param: In]
			set;
		}

		[DispId(1610809368)]
		IUIX_Font DefaultFont
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809368)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809368)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809370)]
		int DefaultTextColor
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809370)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809370)]
			[param: In]
			set;
		}

		[DispId(1610809372)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFont([In][MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont);

		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTextColor([In] int nTextColor);

		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTextAlign([In] UIX_TextAlign nVal);

		[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFontStyle([In] int nVal);

		/// <summary>
		/// The out parameters come in the same left, top, right, bottom order that SetMargins
		/// takes. GetMargins(out l, out t, out r, out b) followed by SetMargins(l, t, r, b)
		/// therefore writes the margins back unchanged.
		/// </summary>
		[DispId(1610809376)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetMargins(out int nLeft, out int nTop, out int nRight, out int nBottom);

		[DispId(1610809377)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetMargins([In] int nLeft, [In] int nTop, [In] int nRight, [In] int nBottom);

		/// <summary>
		/// FontNameToID and FontNameFromID convert between a font name and an int. The string
		/// crosses as a BSTR, and the marshaler frees the BSTR that FontNameFromID returns once it
		/// has copied it into a managed string.
		/// </summary>
		[DispId(1610809378)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int FontNameToID([In][MarshalAs(UnmanagedType.BStr)] string sFontName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(1610809379)]
		string FontNameFromID([In] int nFontNameID);

		/// <summary>
		/// ScrollPos is declared as a get_/set_ method pair marked SpecialName, not as a property,
		/// because the setter takes the tagPOINT by ref, which a C# property accessor cannot
		/// express. Both methods share one DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809380)]
		[SpecialName]
		tagPOINT get_ScrollPos();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809380)]
		[SpecialName]
		void set_ScrollPos([In] ref tagPOINT stCurScrollPos);

		/// <summary>
		/// ComAliasName only records the type-library alias. On the wire the value is a plain
		/// 32-bit unsigned integer.
		/// </summary>
		[DispId(1610809382)]
		[ComAliasName("PDFXEdit.ULONG_T")]
		uint Changed
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: ComAliasName("PDFXEdit.ULONG_T")]
			[DispId(1610809382)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809382)]
			[param: In]
			[param: ComAliasName("PDFXEdit.ULONG_T")]
			set;
		}

		[DispId(1610809384)]
		int EditState
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809384)]
			get;
		}

		/// <summary>
		/// Minimum and maximum are set together in one call. GetAutoFitMinMax hands them back
		/// through out parameters in the same order.
		/// </summary>
		[DispId(1610809385)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetAutoFitMinMax([In] double nMinFontSize, [In] double nMaxFontSize);

		[DispId(1610809386)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetAutoFitMinMax(out double nMinFontSize, out double nMaxFontSize);

		/// <summary>
		/// Text moves the whole content as a BSTR, which carries its own length. SetText,
		/// InsertText and AppendText take a null-terminated LPWStr plus an explicit length.
		/// </summary>
		[DispId(1610809387)]
		string Text
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1610809387)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809387)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809389)]
		int TextLength
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809389)]
			get;
		}

		[DispId(1610809390)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetText([In][MarshalAs(UnmanagedType.LPWStr)] string sCharsBuff, [In] int nCharsBuffSize);

		/// <summary>
		/// Callers that omit nLength pass -1. C# bakes the default value into each call site at
		/// compile time, so changing it here affects only callers that are recompiled.
		/// </summary>
		[DispId(1610809391)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetText([In][MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nLength = -1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809392)]
		void InsertText([In][MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nLength = -1);

		[DispId(1610809393)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetTextEnd(out UIX_EditTextPos stEnd);

		[DispId(1610809394)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetTextStart(out UIX_EditTextPos stStart);

		/// <summary>
		/// TextIsEqualBSTR has no length argument because a BSTR carries its own length.
		/// TextIsEqual relies on nLen, which is -1 when omitted.
		/// </summary>
		[DispId(1610809395)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool TextIsEqual([In][MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nLen = -1);

		[DispId(1610809396)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool TextIsEqualBSTR([In][MarshalAs(UnmanagedType.BStr)] string sText);

		[DispId(1610809397)]
		bool HasSel
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809397)]
			get;
		}

		/// <summary>
		/// Selections can be set in two coordinate forms. SetSel and GetSel use UIX_EditTextPos
		/// structs, while SetPlainSel and GetPlainSel use plain int offsets.
		/// </summary>
		[DispId(1610809398)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetSel([In] ref UIX_EditTextPos stBegin, [In] ref UIX_EditTextPos stEnd);

		[DispId(1610809399)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetSel(out UIX_EditTextPos stBegin, out UIX_EditTextPos stEnd);

		[DispId(1610809400)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetPlainSel([In] int nBegin, [In] int nEnd);

		[DispId(1610809401)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetPlainSel(out int nBegin, out int nEnd);

		[DispId(1610809402)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearSel();

		[DispId(1610809403)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SelectAll();

		[DispId(1610809404)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowSel([In] bool bShow);

		[DispId(1610809405)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteSel();

		[DispId(1610809406)]
		int SelTextLen
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809406)]
			get;
		}

		[DispId(1610809407)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetSelText([In][MarshalAs(UnmanagedType.LPWStr)] string sCharsBuff, [In] int nCharsBuffSize);

		/// <summary>
		/// Returns the selection as a new managed string built from the returned BSTR, which the
		/// marshaler frees after copying.
		/// </summary>
		[DispId(1610809408)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetSelBSTR();

		[DispId(1610809409)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Cut();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809410)]
		void Copy();

		[DispId(1610809411)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Paste();

		[DispId(1610809412)]
		bool IsEmpty
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809412)]
			get;
		}

		[DispId(1610809413)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Clear();

		[DispId(1610809414)]
		bool UpdatesLocked
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809414)]
			get;
		}

		/// <summary>
		/// LockUpdates and UnLockUpdates take no arguments and return nothing. The only way to
		/// observe the current state is the read-only UpdatesLocked property.
		/// </summary>
		[DispId(1610809415)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LockUpdates();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809416)]
		void UnLockUpdates();

		/// <summary>
		/// AppendText has the same optional length convention as SetText, with -1 as the default.
		/// AppendBSTR takes a BSTR, whose length travels with the string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809417)]
		void AppendText([In][MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nTextLen = -1);

		[DispId(1610809418)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AppendBSTR([In][MarshalAs(UnmanagedType.BStr)] string sText);

		[DispId(1610809419)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowCaret([In] bool bShow);

		/// <summary>
		/// CaretPos is a get_/set_ pair because its setter takes the struct by ref. SetCaretPos
		/// adds a bKeepSelection flag, which defaults to false when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809420)]
		[SpecialName]
		UIX_EditTextPos get_CaretPos();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809420)]
		[SpecialName]
		void set_CaretPos([In] ref UIX_EditTextPos stCurCaretPos);

		[DispId(1610809422)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetCaretPos([In] ref UIX_EditTextPos stNewCaretPos, [In] bool bKeepSelection = false);

		[DispId(1610809423)]
		tagSIZE IdealSize
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809423)]
			get;
		}

		[DispId(1610809424)]
		IUIX_Obj LeftCtl
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809424)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809424)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809426)]
		IUIX_Obj RightCtl
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610809426)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809426)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(1610809428)]
		string CueText
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(1610809428)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809428)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1610809430)]
		UIX_TextVAlign TextVAlign
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809430)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809430)]
			[param: In]
			set;
		}

		[DispId(1610809432)]
		bool ReadOnly
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809432)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809432)]
			[param: In]
			set;
		}

		[DispId(1610809434)]
		int LinksCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809434)]
			get;
		}

		/// <summary>
		/// IndexerName gives the indexer the metadata name Link, so C# callers write edit[i] while
		/// reflection and other languages see get_Link. It shares one DispId with nothing else in
		/// this interface and is read alongside LinksCount.
		/// </summary>
		[DispId(1610809435)]
		[IndexerName("Link")]
		int this[int nIndex]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809435)]
			get;
		}

		/// <summary>
		/// The link methods identify a link by an int. AddLink returns one, GetLinkURL and
		/// SetLinkURL take one as nLinkID, and GetLinkFromPt returns one for a tagPOINT passed by
		/// reference.
		/// </summary>
		[DispId(1610809436)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int AddLink([In][MarshalAs(UnmanagedType.BStr)] string sURL);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[DispId(1610809437)]
		string GetLinkURL([In] int nLinkID);

		[DispId(1610809438)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLinkURL([In] int nLinkID, [In][MarshalAs(UnmanagedType.BStr)] string sURL);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809439)]
		int GetLinkFromPt([In] ref tagPOINT stPoint);

		[DispId(1610809440)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RemoveAllLinks();

		[DispId(1610809441)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDefaultLinkFormat([In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pActive, [In][MarshalAs(UnmanagedType.Interface)] IUIX_CharFormat pClicked);

		[DispId(1610809442)]
		int ParaCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1610809442)]
			get;
		}

		/// <summary>
		/// Paragraph text is a property with a parameter, which C# cannot declare. It is therefore
		/// written as a get_ method marked SpecialName that takes the paragraph index, and
		/// get_ParaTextLen follows the same form.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809443)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ParaText(int nParaIndex);

		[DispId(1610809444)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		int get_ParaTextLen(int nParaIndex);

		[DispId(1610809445)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetParaText([In] int nParaIndex, [In][MarshalAs(UnmanagedType.LPWStr)] string sCharsBuff, [In] int nCharsBuffSize);

		/// <summary>
		/// Rich text moves through a caller-supplied IStream. GetRichText writes to pDest in the
		/// format chosen by nType, and SetRichText reads from pSrc with no type argument. Both take
		/// nFlags, which defaults to 0.
		/// </summary>
		[DispId(1610809446)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetRichText([In] UIX_RichTextType nType, [In][MarshalAs(UnmanagedType.Interface)] IStream pDest, [In] int nFlags = 0);

		[DispId(1610809447)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetRichText([In][MarshalAs(UnmanagedType.Interface)] IStream pSrc, [In] int nFlags = 0);
	}
}
