// Stand-in for EZTwain (the scanning, image-file and OCR library that 042's OCR server calls as
// EZTwain.X): plain stand-in. No OCR engine or image-file engine is present here: OCR reports
// itself unavailable, PagesInFile reports an unreadable file (-1), and no page is loaded or written.
using System;

public static class EZTwain
{
    public static void SetAppTitle(string title) { }
    public static void SetApplicationKey(int key) { }
    public static void LogFile(int level) { }
    public static void SuppressErrorMessages(bool suppress) { }

    public static bool OCR_IsAvailable() => false;
    public static bool OCR_IsEngineAvailable(int engine) => false;
    public static int OCR_SelectEngine(int engine) => 0;
    public static void OCR_SetEngineKey(string key) { }
    public static int OCR_RecognizeDib(IntPtr hdib) => 0;
    public static int OCR_WriteTextToPDF() => 0;

    public static int PagesInFile(string fileName) => -1;
    public static IntPtr DIB_LoadPage(string fileName, int page) => IntPtr.Zero;
    public static void DIB_Free(IntPtr hdib) { }

    public static void SetFileAppendFlag(bool append) { }
    public static void SetPdfCreator(string creator) { }
    public static int BeginMultipageFile(string fileName) => -1;
    public static int DibWritePage(IntPtr hdib) => -1;
    public static int EndMultipageFile() => 0;
}
