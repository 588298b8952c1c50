/*
 * Hosts a PDF preview control. It loads a document either from a stream object built from the
 * database connection and a file ID, or straight from a file path. When the ID starts with "FD" or
 * the load fails, it shows a "no preview" picture instead. It also handles the toolbar actions:
 * rotate, zoom, pan, select, print and save. ConnectionString must be set before an ID-based load,
 * because it creates objDB, which both the stream object and every rights query in FileFolderRight
 * use. Host forms learn of checkout, export, close and full-screen requests through events. FileID
 * is shared state that also marks which document is already loaded.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Collections;
using System.IO;
using DevExpress.XtraBars;
using DevExpress.XtraPdfViewer.Native;
using DevExpress.XtraPdfViewer.FindControl;
using DevExpress.Pdf;
using DevExpress.XtraPdfViewer;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors;
using DevExpress.XtraPdfViewer.Bars;
using DevExpress.Utils.Internal;
using GalbeRio;
using EvneTor.My;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using DVImport;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using EvneTor;
using DevExpress.XtraPdfViewer.Commands;
namespace EvneTor
{
    public partial class PDFViewer
    {
        /// <summary>
        /// Carries the current FileID and FileName to the host. Both the DocumentCheckout and the
        /// ShowFullScreen events use it.
        /// </summary>
        public class DocumentCheckoutArg
        {
            public string FileID;
            public string FileName;
        }

        /// <summary>
        /// Raised by the edit (check out) toolbar button, but only while the viewer has a document
        /// open.
        /// </summary>
        public event DocumentCheckoutEventHandler DocumentCheckout;
        public delegate void DocumentCheckoutEventHandler(DocumentCheckoutArg e);

        /// <summary>
        /// Payload of AuditEventChanged. ExportLocation stays null unless the raiser fills it in;
        /// the local save fills it with the path the user chose.
        /// </summary>
        public class AuditEventArg
        {
            public string FileId;
            public AuditEvent AuditType;
            public string ExportLocation = null;
        }

        /// <summary>
        /// Of these values, only Export is raised in this code, after a successful save to the
        /// local computer.
        /// </summary>
        public enum AuditEvent
        {
            Export = 1,
            PrintPreview = 2
        }

        /// <summary>
        /// Raised only after PdfViewer1.SaveDocument returns without throwing, so a failed save
        /// produces no audit record.
        /// </summary>
        public event AuditEventChangedEventHandler AuditEventChanged;
        public delegate void AuditEventChangedEventHandler(AuditEventArg e);

        /// <summary>
        /// Raised by the close button in the caption strip. The control neither hides nor disposes
        /// itself, so the host must react.
        /// </summary>
        public event ControlClosedEventHandler ControlClosed;
        public delegate void ControlClosedEventHandler();

        /// <summary>
        /// Raised by the full-screen button with the current FileID and FileName. No check is made
        /// that a document is open.
        /// </summary>
        public event ShowFullScreenEventHandler ShowFullScreen;
        public delegate void ShowFullScreenEventHandler(DocumentCheckoutArg e);

        /// <summary>
        /// Parallel lists of stored-procedure parameter names and values, rebuilt on every
        /// FileFolderRight call, so entry i of one pairs with entry i of the other.
        /// </summary>
        private ArrayList arrParam;
        private ArrayList arrValue;

        public PDFViewer()
        {
            InitializeComponent();
        }

        #region Global veriable

        /// <summary>
        /// True while the actual-size button has switched the viewer to ActualSize. CloseDoc, a
        /// second press and any zoom change not made by that button reset it.
        /// </summary>
        private bool blnactualsize = false;
        /// <summary>
        /// Set by the actual-size button just before it changes ZoomMode, so PdfViewer1_ZoomChanged
        /// can tell its own change apart from others and leave the button caption alone.
        /// </summary>
        private bool blnactualsizeclicked = false;
        private string _ConString = "";
        /// <summary>
        /// Created on the first load that has a search word, then reused for later searches.
        /// </summary>
        private PdfFindToolWindow FindToolWindow;
        /// <summary>
        /// Stream source of the last load by ID; the copy-to-temp handler reads its
        /// FileMemoryStream, so it holds whatever that load produced.
        /// </summary>
        private clsFileStream objFile;
        /// <summary>
        /// Replaced whenever ConnectionString is set to a non-empty value; FileFolderRight,
        /// GetVersionAppendFileName and the stream object all go through it.
        /// </summary>
        public DBOperation.clsSQLDBOperation objDB;
        private string _UserId;
        private string _FileName;
        private string _FileID;
        private float _SSZoomIncrement = 0.05f;
        private float _RTFZoomIncrement = 0.05f;
        /// <summary>
        /// Only MemoryStream changes behaviour here: it makes the popup menu and the select-text
        /// handler check the READ right first.
        /// </summary>
        private DocLoadType _DocLoadType;
        private DevExpress.LookAndFeel.UserLookAndFeel _LookandFeel;
        private string ExportPath;
        /// <summary>
        /// Set by setnopreview and cleared by both PDFFromFile and PDFFromFileStream, so it tracks
        /// which of the two views is on screen.
        /// </summary>
        private bool _IsShowingNoPreview;
        /// <summary>
        /// Each member's number equals the right ID that FileFolderRight passes to the stored
        /// procedure as RIGHTID.
        /// </summary>
        public enum RIGHT
        {
            LIST = 1,
            PREVIEW = 2,
            READ = 3,
            NEWFILE = 4,
            CREATEVERSION = 5,
            UNDOCHECKOUT = 6,
            OVERWRITEANDDELETE = 7,
            CHANGESECURITY = 8,
            CHANGEOWNER = 9,
            NEWFOLDER = 10,
            EXPORT = 11,
            SETAVAILABLEPROFILE = 12
        }

        public int MainFrmCntfordvPDFViewer = 0;

        /// <summary>
        /// Read by ShowHideButtons at the end of a load, so changing one of these has no effect on
        /// the toolbar until the next load gets past the "FD" check.
        /// </summary>
        private bool _ShowSaveasButton;
        private bool _ShowPrintButton;
        private bool _ShowCheckoutButton;
        private int maxtrial = 0;
        /// <summary>
        /// Set by PdfViewer1_PasswordRequested and consumed by setnopreview, which picks the
        /// password message once and then clears it.
        /// </summary>
        private bool blnispswdprotected = false;

        #endregion

        #region "Properties"

        /// <summary>
        /// Controls the save drop-down (tbtnPDFDocSaveAS_1), not the hidden single save button.
        /// </summary>
        public bool ShowDVSaveAsButton
        {
            get
            {
                return _ShowSaveasButton;
            }

            set
            {
                _ShowSaveasButton = value;
            }
        }

        public bool ShowDVPrintButton
        {
            get
            {
                return _ShowPrintButton;
            }

            set
            {
                _ShowPrintButton = value;
            }
        }

        public bool ShowDVCheckOutButton
        {
            get
            {
                return _ShowCheckoutButton;
            }

            set
            {
                _ShowCheckoutButton = value;
            }
        }

        #endregion

        /// <summary>
        /// An empty string leaves any current connection untouched. A non-empty one closes the old
        /// connection first, so if the constructor throws, objDB stays null and the error is only
        /// logged.
        /// </summary>
        private void OpenConnection(string ConnectionString)
        {
            try
            {
                if (Operators.CompareString(ConnectionString, "", false) != 0)
                {
                    CloseConnection();
                    objDB = new DBOperation.clsSQLDBOperation(ConnectionString);
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Maps each of the three flags straight to Never or Always visibility. There is no partial
        /// state, so the toolbar matches the flags exactly after each call.
        /// </summary>
        private void ShowHideButtons()
        {
            try
            {
                if (_ShowSaveasButton == false)
                {
                    tbtnPDFDocSaveAS_1.Visibility = BarItemVisibility.Never;
                }
                else
                {
                    tbtnPDFDocSaveAS_1.Visibility = BarItemVisibility.Always;
                }

                if (_ShowPrintButton == false)
                {
                    tbtnPDFPrint.Visibility = BarItemVisibility.Never;
                }
                else
                {
                    tbtnPDFPrint.Visibility = BarItemVisibility.Always;
                }

                if (_ShowCheckoutButton == false)
                {
                    tbtnPDFEditDoc.Visibility = BarItemVisibility.Never;
                }
                else
                {
                    tbtnPDFEditDoc.Visibility = BarItemVisibility.Always;
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Nulls objDB after closing it, so the later null check in OpenConnection and elsewhere
        /// sees that no connection is open.
        /// </summary>
        private void CloseConnection()
        {
            try
            {
                if (objDB is not null)
                {
                    objDB.closeConnection();
                    objDB = null;
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Setting this opens a connection at once. Assigning the same string again still closes
        /// and reopens it.
        /// </summary>
        public string ConnectionString
        {
            get
            {
                return _ConString;
            }

            set
            {
                _ConString = value;
                OpenConnection(value);
            }
        }
        /// <summary>
        /// Read-only to callers; it becomes true only through setnopreview.
        /// </summary>
        public bool IsShowingNoPreview
        {
            get
            {
                return _IsShowingNoPreview;
            }
        }

        /// <summary>
        /// Shows or hides the top strip that holds the title label and the close and full-screen
        /// buttons.
        /// </summary>
        public bool ShowCaption
        {
            get
            {
                return pnlTop.Visible;
            }

            set
            {
                pnlTop.Visible = value;
            }
        }

        /// <summary>
        /// Also copies the value into UserLookAndFeel.Default, which changes the default skin for
        /// every DevExpress control in the process, not just this one.
        /// </summary>
        public DevExpress.LookAndFeel.UserLookAndFeel LookandFeel
        {
            get
            {
                return _LookandFeel;
            }

            set
            {
                _LookandFeel = value;
                DevExpress.LookAndFeel.UserLookAndFeel.Default.Assign(value);
            }
        }

        /// <summary>
        /// Besides naming the document, a value equal to the requested ID or path makes the loaders
        /// return early; an empty string means nothing is loaded.
        /// </summary>
        public string FileID
        {
            get
            {
                return _FileID;
            }

            set
            {
                _FileID = value;
            }
        }

        private string UserID
        {
            get
            {
                return _UserId;
            }

            set
            {
                _UserId = value;
            }
        }

        private string FileName
        {
            get
            {
                return _FileName;
            }

            set
            {
                _FileName = value;
            }
        }

        /// <summary>
        /// The switch takes no action in any case, so setting this only stores the value that the
        /// rights checks consult.
        /// </summary>
        public DocLoadType DocumentLoadType
        {
            get
            {
                return _DocLoadType;
            }

            set
            {
                _DocLoadType = value;
                switch (value)
                {
                    case DocLoadType.PhysicalPath:
                        {
                            break;
                        }

                    case DocLoadType.MemoryStream:
                        {
                            break;
                        }
                }
            }
        }

        public enum DocLoadType
        {
            PhysicalPath = 0,
            MemoryStream,
            edmsProcess
        }

        public enum DocumentLoadStatus
        {
            Success = 1,
            PasswordProtectred = 2,
            NoPreview = 3
        }

        /// <summary>
        /// Switches the visible panel to the viewer before loading, so after a thrown load the
        /// caller must call setnopreview to restore the "no preview" picture. It returns false only
        /// when an exception occurs.
        /// </summary>
        private bool PDFFromFile(string strFileName)
        {
            bool functionReturnValue = false;

            try
            {
                _IsShowingNoPreview = false;
                picnopreview.Visible = false;
                pnlmain.Visible = true;
                PdfViewer1.Visible = true;
                PdfViewer1.LoadDocument(strFileName);
                functionReturnValue = true;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
                functionReturnValue = false;
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Same flow as PDFFromFile but with a stream. The designer sets
        /// DetachStreamAfterLoadComplete on the viewer, and objFile keeps the stream it passes in.
        /// </summary>
        private bool PDFFromFileStream(Stream fileStream)
        {
            bool functionReturnValue = false;

            try
            {
                _IsShowingNoPreview = false;
                picnopreview.Visible = false;
                pnlmain.Visible = true;
                if (!PdfViewer1.Visible)
                {
                    PdfViewer1.Visible = true;
                }

                PdfViewer1.LoadDocument(fileStream);
                functionReturnValue = true;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
                functionReturnValue = false;
            }

            return functionReturnValue;
        }

        private double _scalefactor = 1.0d;

        /// <summary>
        /// Expected as a DPI ratio, and it rescales only the title font from a 9.75 pt base. At 1.5
        /// the size is 9.75 × 1.5 × 0.8 = 11.7. At exactly 1.25 it is 9.75 × 1.25 × 0.9 ≈ 10.97. At
        /// 1.0 it stays 9.75, and 0.8 gives 7.8.
        /// </summary>
        public double ScaleFactor
        {
            get
            {
                return _scalefactor;
            }

            set
            {
                _scalefactor = value;

                float SSize = 9.75f;

                if (ScaleFactor > 1.25d)   // Default DPI=96
                {
                    SSize = (float)(9.75d * ScaleFactor * 0.8d);
                }
                else if (ScaleFactor == 1.25d)
                {
                    SSize = (float)(9.75d * ScaleFactor * 0.9d);
                }
                else
                {
                    SSize = (float)(9.75d * ScaleFactor);
                }

                // The new font keeps the family but forces Regular style, so any bold or italic
                // previously set on the title is dropped.
                lblTitle.Font = new Font(lblTitle.Font.FontFamily, SSize, FontStyle.Regular);
                lblTitle.Invalidate();
            }
        }

        /// <summary>
        /// Loads by file ID through the database stream. The file name is kept only for captions
        /// and save names. A request for the ID already in FileID returns at once, so reloading the
        /// same file needs FileID cleared first, for example by setnopreview(true).
        /// </summary>
        public void LoadDocument(string strfileid, string FileName, string strSearchWord, string userid)
        {
            try
            {
                if (Operators.CompareString(strfileid, FileID, false) == 0)
                {
                    return;
                }

                ModMain.WaitCursor();
                // The previous document is closed only when an ID is recorded; an empty FileID
                // means nothing is open to close.
                if (Operators.CompareString(FileID, "", false) != 0) { CloseDoc(); }
                this.FileName = Path.GetFileName(FileName);
                // Path.GetFileName strips any directory part from the ID, so "dir\X1" is stored
                // and compared as "X1".
                FileID = Path.GetFileName(strfileid);
                UserID = userid;
                // IDs starting with "FD" are never loaded. setnopreview(true) also clears FileID,
                // so the same ID passes the early-return check next time.
                if (FileID.StartsWith("FD"))
                {
                    setnopreview(true);
                    return;
                }

                // The stream object is built from the shared connection; with objDB null the
                // failure falls to the catch below and nothing is displayed.
                objFile = new clsFileStream(FileID, ref objDB);

                bool Status = PDFFromFileStream(objFile.FileMemoryStream);
                // Every load, failed or not, leaves the viewer in FitToWidth regardless of the
                // previous zoom.
                PdfViewer1.ZoomMode = PdfZoomMode.FitToWidth;
                if (Status == false)
                {
                    // A thrown load clears FileID (default true), so the same ID can be retried. A
                    // load that simply left no document open keeps FileID, so repeating that ID
                    // returns early.
                    setnopreview();
                }
                else if (PdfViewer1.IsDocumentOpened == false)
                {
                    setnopreview(false);
                }
                else if (Operators.CompareString(strSearchWord, "", false) != 0)
                {
                    // Case sensitivity and whole-word matching are copied from the viewer's find
                    // dialog options, so the automatic search matches what a manual Find would do.
                    PdfTextSearchParameters parameters = new PdfTextSearchParameters();
                    PdfFindDialogOptions options = PdfViewer1.FindDialogOptions;
                    parameters.CaseSensitive = options.CaseSensitive;
                    parameters.WholeWords = options.WholeWords;
                    PdfViewer1.FindText(strSearchWord, parameters);
                    // The search word is written into the text box at Controls[0].Controls[1] of
                    // the find control. That depends on the control tree inside PdfFindControl,
                    // and a different layout would throw here, landing in the catch.
                    if (FindToolWindow == null)
                        FindToolWindow = new PdfFindToolWindow(PdfViewer1);
                    ((PdfFindControl)FindToolWindow.Content).Controls[0].Controls[1].Text = strSearchWord;
                    FindToolWindow.ShowToolWindow();
                }

                // Without the READ right the viewer is put in hand-tool mode and the select tool
                // is hidden. FileFolderRight returns false on any error, so a missing connection
                // also gives this restricted mode.
                if (!FileFolderRight(FileID, RIGHT.READ, userid))
                {
                    PdfViewer1.CursorMode = PdfCursorMode.HandTool;
                    tbtnSelectTool.Visibility = BarItemVisibility.Never;
                }
                else
                {
                    tbtnSelectTool.Visibility = BarItemVisibility.Always;
                }

                // Runs only when no exception occurred earlier, and also after the no-preview
                // branches, so the button flags apply even when nothing is shown.
                ShowHideButtons();
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Path-based counterpart of LoadDocument. The full path is stored as FileID, so reopening
        /// the same path is skipped. Unlike the ID-based load, FileID is set before the "FD" check,
        /// the old document is closed only after that check, and no rights query runs, so the
        /// select tool keeps its previous visibility.
        /// </summary>
        public void LoadDocumentFromPath(string strfilepath, string FileName, string strSearchWord, string userid)
        {
            try
            {
                if (Operators.CompareString(strfilepath, FileID, false) == 0)
                {
                    return;
                }

                ModMain.WaitCursor();
                this.FileName = Path.GetFileName(FileName);
                FileID = strfilepath;
                UserID = userid;
                if (FileID.StartsWith("FD"))
                {
                    setnopreview(true);
                    return;
                }

                CloseDoc();

                // Loads from disk, so objFile is not refreshed and still holds whatever the last
                // ID-based load produced.
                bool Status = PDFFromFile(strfilepath);
                PdfViewer1.ZoomMode = PdfZoomMode.FitToWidth;
                if (Status == false)
                {
                    setnopreview();
                }
                else if (PdfViewer1.IsDocumentOpened == false)
                {
                    setnopreview(false);
                }
                else if (Operators.CompareString(strSearchWord, "", false) != 0)
                {
                    PdfTextSearchParameters parameters = new PdfTextSearchParameters();
                    PdfFindDialogOptions options = PdfViewer1.FindDialogOptions;
                    parameters.CaseSensitive = options.CaseSensitive;
                    parameters.WholeWords = options.WholeWords;
                    PdfViewer1.FindText(strSearchWord, parameters);
                    // The find window is stored in FindToolWindow and reused, so CloseDoc and
                    // setnopreview hide it.
                    if (FindToolWindow == null)
                        FindToolWindow = new PdfFindToolWindow(PdfViewer1);
                    ((PdfFindControl)FindToolWindow.Content).Controls[0].Controls[1].Text = strSearchWord;
                    FindToolWindow.ShowToolWindow();
                }

                ShowHideButtons();
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Switches to the "no preview" picture. The object parameter defaults to true; a value
        /// equal to true clears FileID so the same document can be requested again, while false
        /// keeps it.
        /// </summary>
        public void setnopreview([System.Runtime.InteropServices.Optional][System.Runtime.InteropServices.DefaultParameterValue(true)] object blnclearfileid)
        {
            try
            {
                if (Operators.ConditionalCompareObjectEqual(blnclearfileid, true, false)) { FileID = ""; }
                // The password message is shown once per PasswordRequested. Clearing the flag here
                // means a later unrelated failure shows the plain message.
                if (blnispswdprotected == true)
                {
                    picnopreview.Properties.NullText = "No preview available. File is password protected.";
                    blnispswdprotected = false;
                }
                else
                {
                    picnopreview.Properties.NullText = "No preview available.";
                }

                picnopreview.Visible = true;
                pnlmain.Visible = false;
                PdfViewer1.Visible = false;
                _IsShowingNoPreview = true;

                // Hide find toolbar
                if (FindToolWindow is not null)
                    FindToolWindow.HideToolWindow();
                // Closing the document after hiding the viewer ensures nothing stays loaded behind
                // the picture, and the zoom is reset so the next load starts from FitToWidth.
                PdfViewer1.ZoomMode = PdfZoomMode.FitToWidth;
                PdfViewer1.HideFindDialog();
                PdfViewer1.CloseDocument();
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Does not clear FileID, so a later load of the same ID or path still returns early. It
        /// resets the actual-size flag but not the button caption.
        /// </summary>
        public void CloseDoc()
        {
            blnactualsize = false;

            // Hide find toolbar
            if (FindToolWindow is not null)
                FindToolWindow.HideToolWindow();
            // The find dialog is hidden before the document closes, so no dialog is left open
            // against a closed document.
            PdfViewer1.HideFindDialog();
            PdfViewer1.CloseDocument();
            PdfViewer1.ZoomMode = PdfZoomMode.FitToWidth;
        }

        /// <summary>
        /// Returns true at once for users in group GR0001, found by querying USERGROUP and
        /// comparing the returned USERID with UID. Otherwise it asks the FILEFOLDERRIGHT stored
        /// procedure, where a non-zero scalar means the right is held. Any exception, including a
        /// null objDB, is logged and returns false.
        /// </summary>
        public bool FileFolderRight(string fid, RIGHT FR, string UID)
        {
            int intFR = default;
            try
            {
                // Check if user is admin
                if (Operators.CompareString(objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" + (UID ?? "").Replace("'", "''") + "'").ToString(), UID.ToString(), false) == 0)
                {
                    return true;
                }

                // Each RIGHT member maps to the same number it is declared with, e.g. RIGHT.READ
                // gives 3. A value outside the enum leaves intFR at 0.
                switch (FR)
                {
                    case RIGHT.LIST:
                        {
                            intFR = 1;
                            break;
                        }

                    case RIGHT.PREVIEW:
                        {
                            intFR = 2;
                            break;
                        }

                    case RIGHT.READ:
                        {
                            intFR = 3;
                            break;
                        }

                    case RIGHT.NEWFILE:
                        {
                            intFR = 4;
                            break;
                        }

                    case RIGHT.CREATEVERSION:
                        {
                            intFR = 5;
                            break;
                        }

                    case RIGHT.UNDOCHECKOUT:
                        {
                            intFR = 6;
                            break;
                        }

                    case RIGHT.OVERWRITEANDDELETE:
                        {
                            intFR = 7;
                            break;
                        }

                    case RIGHT.CHANGESECURITY:
                        {
                            intFR = 8;
                            break;
                        }

                    case RIGHT.CHANGEOWNER:
                        {
                            intFR = 9;
                            break;
                        }

                    case RIGHT.NEWFOLDER:
                        {
                            intFR = 10;
                            break;
                        }

                    case RIGHT.EXPORT:
                        {
                            intFR = 11;
                            break;
                        }

                    case RIGHT.SETAVAILABLEPROFILE:
                        {
                            intFR = 12;
                            break;
                        }
                }

                // Parameters go as FLFDID (the file or folder ID), UID, SETEMPID as DBNull.Value
                // and RIGHTID; the order of the two lists must stay aligned.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLFDID");
                arrValue.Add(fid);
                arrParam.Add("UID");
                arrValue.Add(UID);
                arrParam.Add("SETEMPID");
                arrValue.Add(DBNull.Value);
                arrParam.Add("RIGHTID");
                arrValue.Add(intFR);
                ArrayList outParams = null;
                // The scalar is converted to an integer; for example, 1 yields true and 0 yields
                // false.
                return Conversions.ToInteger(objDB.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue, null, ref outParams, null, null)) != 0;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
                return false;
            }
        }

        private void TbtnPDFDocSaveAS_ItemClick(object sender, ItemClickEventArgs e)
        {
        }

        /// <summary>
        /// Builds the suggested save name. When the FILENAMEWITHVER setting converts to true, the
        /// version is appended. For example, FileName "Report.docx" with version "3" gives
        /// "Report-&lt;FileID&gt;-v3.pdf", and an empty version gives "-v1". A failed query or a
        /// setting that cannot convert to Boolean falls to the catch, which returns the plain
        /// "Report.pdf".
        /// </summary>
        private object GetVersionAppendFileName()
        {
            try
            {
                string strfilename;
                if (Conversions.ToBoolean(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='FILENAMEWITHVER'")))
                {
                    string Version;
                    // Only a 15-character FileID reads FILEVERSION.VERSION; any other length reads
                    // CONTAINER.VERSIONS.
                    if (FileID.Length == 15)
                        // It means its in nested folder or bucket-folder
                        Version = Conversions.ToString(objDB.cmdExecuteScalar("SELECT VERSION FROM FILEVERSION WHERE FILEID='" + FileID.Replace("'", "''") + "'"));
                    else
                        // It means its in container
                        Version = Conversions.ToString(objDB.cmdExecuteScalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "'"));
                    strfilename = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(Path.GetFileNameWithoutExtension(FileName) + "-" + FileID + "-v", Interaction.IIf(Operators.CompareString(Version, "", false) == 0, 1, Version)), ".pdf"));
                }
                else
                {
                    strfilename = Path.GetFileNameWithoutExtension(FileName) + ".pdf";
                }

                return strfilename;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
                return Path.GetFileNameWithoutExtension(FileName) + ".pdf";
            }
        }

        /// <summary>
        /// Raises DocumentCheckout only when a document is open; no rights check is made here, so
        /// the host decides whether checkout is allowed. Errors are shown to the user in a message
        /// box.
        /// </summary>
        private void TbtnPDFEditDoc_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (PdfViewer1.IsDocumentOpened)
                {
                    DocumentCheckoutArg arg = new DocumentCheckoutArg();
                    arg.FileID = FileID;
                    arg.FileName = FileName;
                    DocumentCheckoutEventHandler DocumentCheckoutEvent = DocumentCheckout;
                    if (DocumentCheckoutEvent != null)
                        DocumentCheckoutEvent(arg);
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }
        }

        /// <summary>
        /// Adding 270 is a quarter turn opposite to the 90 added by rotate right. For example, 90 +
        /// 270 = 360, one full turn back to upright.
        /// </summary>
        private void TbtnPDFRotateLeft_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                PdfViewer1.RotationAngle += 270;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }
        }

        private void TbtnPDFRotateRight_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                PdfViewer1.RotationAngle += 90;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }
        }

        /// <summary>
        /// Only documents loaded as MemoryStream need the READ right to enter select mode; other
        /// load types switch straight to the select tool.
        /// </summary>
        private void TbtnPDFSelectText_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (DocumentLoadType == DocLoadType.MemoryStream)
                {
                    // *** Check for user rights
                    if (!FileFolderRight(FileID, RIGHT.READ, UserID))
                    {
                        XtraMessageBox.Show(EvneTor.My.Resources.Resources.A49, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        return;
                    }

                    PdfViewer1.CursorMode = PdfCursorMode.SelectTool;
                }
                else
                {
                    PdfViewer1.CursorMode = PdfCursorMode.SelectTool;
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }
        }

        private void TbtnPDFPan_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                PdfViewer1.CursorMode = PdfCursorMode.HandTool;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }
        }

        /// <summary>
        /// Toggles between ActualSize and PageLevel; a second press goes to PageLevel, not back to
        /// FitToWidth. Image indexes 18 and 8 point at the Actual_Size_1 and Fit_Page_1 entries of
        /// imgViewer.
        /// </summary>
        private void TbtnPDFActualSize_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                // Set before ZoomMode changes, so the ZoomChanged handler raised by that change
                // leaves the button state set below untouched.
                blnactualsizeclicked = true;
                if (!blnactualsize)
                {
                    blnactualsize = true;
                    PdfViewer1.ZoomMode = PdfZoomMode.ActualSize;
                    tbtnPDFActualSize.ImageIndex = 18;
                    tbtnPDFActualSize.Caption = "Fit to screen";
                }
                else
                {
                    blnactualsize = false;
                    PdfViewer1.ZoomMode = PdfZoomMode.PageLevel;
                    tbtnPDFActualSize.ImageIndex = 8;
                    tbtnPDFActualSize.Caption = "Actual Size";
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }
        }

        /// <summary>
        /// Flips between FitToWidth and FitToVisible; any other zoom mode goes to FitToWidth first.
        /// </summary>
        private void TbtnPDFFitWidth_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (PdfViewer1.ZoomMode != PdfZoomMode.FitToWidth)
                {
                    PdfViewer1.ZoomMode = PdfZoomMode.FitToWidth;
                }
                else
                {
                    PdfViewer1.ZoomMode = PdfZoomMode.FitToVisible;
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }
        /// <summary>
        /// Empties the bookmark tree menu entirely. For other menus, MemoryStream loads without the
        /// READ right get an empty menu. Everyone else gets the menu with selected entries
        /// stripped. The rights query runs each time a menu opens.
        /// </summary>
        private void PdfViewer1_PopupMenuShowing(object sender, PdfPopupMenuShowingEventArgs e)
        {
            try
            {
                if (e.PopupMenuKind == PdfPopupMenuKind.BookmarkTree)
                {
                    e.ItemLinks.Clear();
                }

                if (DocumentLoadType == DocLoadType.MemoryStream)
                {
                    if (!FileFolderRight(FileID, RIGHT.READ, UserID))
                    {
                        e.ItemLinks.Clear();
                    }
                    else
                    {
                        RemovePopupLinks(e);
                    }
                }
                else
                {
                    RemovePopupLinks(e);
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Walks the links from last to first, so removing one does not shift the positions still
        /// to be visited. Captions are compared exactly and case-sensitively, so a link whose text
        /// differs, such as a translated caption, stays in the menu.
        /// </summary>
        private void RemovePopupLinks(PdfPopupMenuShowingEventArgs e)
        {
            try
            {
                for (int index = e.ItemLinks.Count; index >= 1; index -= 1)
                {
                    if (e.ItemLinks.Count >= index - 1)
                    {
                        var barItemLink = e.ItemLinks[index - 1];
                        if (Operators.CompareString(barItemLink.Caption, "Document properties...", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }

                        if (Operators.CompareString(barItemLink.Caption, "Select All", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }

                        if (Operators.CompareString(barItemLink.Caption, "Find", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }

                        if (Operators.CompareString(barItemLink.Caption, "Print...", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }

                        if (Operators.CompareString(barItemLink.Caption, "Highlight", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }

                        if (Operators.CompareString(barItemLink.Caption, "Strikethrough", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }

                        if (Operators.CompareString(barItemLink.Caption, "Underline", false) == 0)
                        {
                            e.ItemLinks.Remove(barItemLink);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Requires the READ right whatever the load type, and prints only when a document is open;
        /// otherwise it does nothing.
        /// </summary>
        private void TbtnPDFPrint_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (!FileFolderRight(FileID, RIGHT.READ, UserID))
                {
                    XtraMessageBox.Show(EvneTor.My.Resources.Resources.A49, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }

                if (PdfViewer1.IsDocumentOpened)
                    PdfViewer1.Print();
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }
        /// <summary>
        /// Only notifies the host; nothing in the control is closed or released here.
        /// </summary>
        private void Cmdclose_Click(object sender, EventArgs e)
        {
            try
            {
                ControlClosedEventHandler ControlClosedEvent = ControlClosed;
                if (ControlClosedEvent != null)
                    ControlClosedEvent();
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// No try block surrounds this handler, so an exception thrown by a host's ShowFullScreen
        /// handler propagates out of the click.
        /// </summary>
        private void cmdFullscreen_Click(object sender, EventArgs e)
        {
            DocumentCheckoutArg arg = new DocumentCheckoutArg();
            arg.FileID = FileID;
            arg.FileName = FileName;
            ShowFullScreenEventHandler ShowFullScreenEvent = ShowFullScreen;
            if (ShowFullScreenEvent is not null)
                ShowFullScreenEvent(arg);
        }

        /// <summary>
        /// Hides the find window whenever the viewer closes a document, which covers CloseDoc,
        /// setnopreview and loading a new document.
        /// </summary>
        private void PdfViewer1_DocumentClosing(object sender, PdfDocumentClosingEventArgs e)
        {
            try
            {
                if (FindToolWindow is object && FindToolWindow.Visible)
                    FindToolWindow.HideToolWindow(true);
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Cancels the bar manager's Ctrl+F shortcut, so the find bar item does not act on it;
        /// PdfViewer1_KeyDown runs the find command for that key instead.
        /// </summary>
        private void BarManager1_ShortcutItemClick(object sender, ShortcutItemClickEventArgs e)
        {
            try
            {
                if (e.Shortcut.Key == (Keys.Control | Keys.F))
                    e.Cancel = true;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Ctrl+F in the viewer runs PdfFindTextCommand against PdfViewer1, the path that stays
        /// active after BarManager1_ShortcutItemClick cancels the bar shortcut.
        /// </summary>
        private void PdfViewer1_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                if (e.Control && e.KeyCode == Keys.F)
                    new PdfFindTextCommand(PdfViewer1).Execute();
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }
        /// <summary>
        /// Only records that a password was asked for; no password is supplied here. The designer
        /// caps attempts at 5, and setnopreview turns the flag into the password message.
        /// </summary>
        private void PdfViewer1_PasswordRequested(object sender, PdfPasswordRequestedEventArgs e)
        {
            blnispswdprotected = true;
        }

        /// <summary>
        /// A zoom change not started by the actual-size button, such as zoom in or fit width, puts
        /// the button back to "Actual Size". The click flag is cleared on every change, so it
        /// covers one change only.
        /// </summary>
        private void PdfViewer1_ZoomChanged(object sender, PdfZoomChangedEventArgs e)
        {
            try
            {
                if (blnactualsizeclicked == false)
                {
                    blnactualsize = false;
                    tbtnPDFActualSize.ImageIndex = 8;
                    tbtnPDFActualSize.Caption = "Actual Size";
                }

                blnactualsizeclicked = false;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// No rights check is made here; LoadDocument hides this button when the READ right is
        /// missing.
        /// </summary>
        private void tbtnSelectTool_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                PdfViewer1.CursorMode = PdfCursorMode.SelectTool;
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }
        private void picnopreview_EditValueChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Requires an open document and the READ right, then offers a save dialog prefilled by
        /// GetVersionAppendFileName. Paths longer than 256 characters are refused with message A99
        /// before anything is written.
        /// </summary>
        private void btnSaveCopytoLocalComputer_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (PdfViewer1.IsDocumentOpened)
                {
                    if (!FileFolderRight(FileID, RIGHT.READ, UserID))
                    {
                        XtraMessageBox.Show(EvneTor.My.Resources.Resources.A49, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        return;
                    }

                    using var fileDialog = new SaveFileDialog();
                    fileDialog.Filter = "PDF files (*.pdf)|*.pdf";
                    fileDialog.FilterIndex = 2;
                    fileDialog.RestoreDirectory = true;
                    fileDialog.FileName = Conversions.ToString(GetVersionAppendFileName());
                    if (fileDialog.ShowDialog() == DialogResult.OK)
                    {
                        if (fileDialog.FileName.Length > 256)
                        {
                            XtraMessageBox.Show(EvneTor.My.Resources.Resources.A99, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information);
                            return;
                        }

                        // The viewer writes its loaded document to the chosen path, and the export
                        // audit event that follows carries that same path.
                        PdfViewer1.SaveDocument(fileDialog.FileName);
                        // *** Audit Trail
                        var arg = new AuditEventArg();
                        arg.FileId = FileID;
                        arg.AuditType = AuditEvent.Export;
                        arg.ExportLocation = fileDialog.FileName;
                        AuditEventChangedEventHandler AuditEventChangedEvent = AuditEventChanged;
                        if (AuditEventChangedEvent is not null)
                            AuditEventChangedEvent(arg);
                    }
                }
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }

        /// <summary>
        /// Writes the stream from the last ID-based load to a temp folder and hands the path to
        /// another process. The open document is not checked, and documents opened from a path do
        /// not refresh objFile.
        /// </summary>
        private void btnSaveCopytoMelranex_ItemClick(object sender, ItemClickEventArgs e)
        {
            try
            {
                if (!FileFolderRight(FileID, RIGHT.READ, UserID))
                {
                    XtraMessageBox.Show(EvneTor.My.Resources.Resources.A49, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }

                // The copy is written to a "Melranex" folder under the user temp path and named
                // after the document's file name. An existing file with that name is overwritten.
                string TempFilePath = Path.GetTempPath() + "Melranex";
                // FileName was already reduced to a bare name by the loaders, so the copy lands
                // directly inside the temp folder.
                string TempFileLocation = Path.Combine(TempFilePath, FileName);
                if (!Directory.Exists(TempFilePath))
                {
                    Directory.CreateDirectory(TempFilePath);
                }

                using (var FileStrem = new FileStream(TempFileLocation, FileMode.Create, FileAccess.Write))
                {
                    // CopyTo copies from the stream's current position to its end.
                    objFile.FileMemoryStream.CopyTo(FileStrem);
                }

                // MainModule.Main gets a one-element array whose only entry is null.
                MainModule.Main(new string[1]);
                var objIPCCommand = new clsIPC();
                // The message is the command text "SENDTODVSB", a question mark, then the full
                // temp file path.
                objIPCCommand.MessageParse("SENDTODVSB?" + TempFileLocation);
            }
            catch (Exception ex)
            {
                GalbeRio.ModMain.WriteLogError(ModMain.LogLocation.Client, ex);
            }
        }
    }
}
