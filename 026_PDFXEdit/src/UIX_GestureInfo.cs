/*
 * A sequential struct with Pack 8 holding gesture data, plus the stage codes Begin, Update and End
 * as 0, 1 and 2.
 */
using System;
using System.Runtime.InteropServices;

namespace PDFXEdit
{

// ===========================================================================
// UIX_GestureInfo

    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct UIX_GestureInfo
    {
        public Int32 nSize;
        public Int32 nStage;
        public Int32 dxScroll;
        public Int32 dyScroll;
        public tagPOINT pt;
        /// <summary>
        /// The Double fields are 8 bytes each, and Pack 8 lets them align on 8-byte boundaries, so
        /// the field order must match the native layout.
        /// </summary>
        public Double nRotateAngle;
        public Double nZoomLevel;
        public Double nInertiaSpeedV;
        public Double nInertiaSpeedH;
    }

    /// <summary>
    /// Gesture stages are consecutive codes, not flags, so only one stage applies per value.
    /// </summary>
    public enum UIX_GestureStages
    {
        UIX_GestureStage_Begin = 0,
        UIX_GestureStage_Update = 1,
        UIX_GestureStage_End = 2
    }
}
