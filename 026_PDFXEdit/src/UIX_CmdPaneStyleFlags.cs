/*
 * Style bits for command panes, and the four pane sides Top, Bottom, Left and Right.
 */
namespace PDFXEdit
{
// ===========================================================================
// UIX_CmdPaneStyleFlags

    public enum UIX_CmdPaneStyleFlags
    {
        /// <summary>
        /// Style bits start at 0x100, leaving the low byte clear, and each member is a single bit,
        /// so they combine with OR.
        /// </summary>
        UIX_CmdPaneStyle_Minimized = 0x00000100,
        UIX_CmdPaneStyle_NoToggleBtn = 0x00000200,
        UIX_CmdPaneStyle_LinesNoResize = 0x00000400,
        UIX_CmdPaneStyle_LinesNoToggle = 0x00001000,
        UIX_CmdPaneStyle_Customizable = 0x00002000,
        UIX_CmdPaneStyle_Hidden = 0x00010000,
        UIX_CmdPaneStyle_Docked = 0x00020000
    }

//---------------------------------------------------------------------------
// UIX_CmdPaneSide

    public enum UIX_CmdPaneSides
    {
        UIX_CmdPaneSide_Top = 0,
        UIX_CmdPaneSide_Bottom,
        UIX_CmdPaneSide_Left,
        UIX_CmdPaneSide_Right,
        /// <summary>
        /// _UIX_CmdPaneSide_Last_ is 4, one past Right, so it serves as the count of sides and as
        /// the exclusive upper bound when looping from 0 to 3.
        /// </summary>
        _UIX_CmdPaneSide_Last_
    }
}
