/*
 * Turns a stored document into a PDF, stamps the user's text, signature, initial, cross and check
 * marks on it, digitally signs it with the user's certificate, and saves the result as a new
 * version. It also exposes several page web methods: one reads the user's name, e-mail or stored
 * signature for the client, and others return the server date, switch two per-session display
 * settings, or expire and delete shared and request links. sign_document runs in a fixed order:
 * database reads, conversion to a PDF on disk, removesign, stamping, signing to a uniquely named
 * file, versioning, logging, the workflow action, then cleanup. Each database-backed method opens
 * its own connection and closes it in a finally block.
 */
using DevExpress.XtraEditors;
using System;
using System.Collections;
using System.Data;
using System.Web;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using DevExpress.XtraReports.UI;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using PDFSignDll;
using TextAlign = PDFSignDll.TextAlign;


namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        /// <summary>
        /// Doubles every single quote so the value can sit inside a quoted SQL literal; for example
        /// O'Neil becomes O''Neil. A null input is returned as null.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Returns true once the signed copy has been stored as a version and logged. It returns
        /// false when the checked-out PDF path finds the file not checked out or the check-in
        /// fails, or when any step inside the try throws. The user "000000" stands for the
        /// signed-in user held in the application settings.
        /// </summary>
        public static bool sign_document(Signature_Data[] arrobjSign,string FileFolderID,string user)
        {
           
             string LOC = "";
            string pfxPassword = "PFX_PASSWORD";
            string UID = user;
            string FULLNAME = "";
            // The connection is opened before the try block, and the finally block closes it only
            // if blnConOpen reports it is still open.
            DBOperation.clsSQLDBOperation SQLDatabase = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            SQLDatabase.OpenConnection();
            // For "000000" both the id and the display name come from the application settings
            // instead of USERMASTER, so the certificate lookup below uses the signed-in user's id.
            if (user == "000000")
            {
                UID = clsAppSetting.ApplicationSetting.UserID;
                FULLNAME = clsAppSetting.ApplicationSetting.UserFullName;
            }
            else
            {
                FULLNAME = SQLDatabase.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + EscapeSqlLiteral(user) + "'",false).ToString();
            }

            try
            {
                DataTable dt = new DataTable();
                // Only certificates with STATUS=0 are read, and the first row is used later for
                // both the PFX bytes and the CRID in the signature log; with no such row, the
                // Rows[0] access throws and the catch returns false.
                dt = SQLDatabase.cmdDataTable("SELECT CRID, USERID, CRTNO, CRTFILE, PFXFILE, PASSWORD, EXPIRY, COMMONNAME, EMAIL_ADD, STATUS FROM CERTIFICATES WHERE USERID ='" + EscapeSqlLiteral(UID) + "' AND STATUS=0");
                
                // The document bytes and its stored file name come from two separate scalar
                // queries on the same FILEID; the name's extension drives every later format
                // choice.
                byte[] DOCUMENT = (byte[])SQLDatabase.cmdExecuteScalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID='" + EscapeSqlLiteral(FileFolderID) + "'", false);
                string FILENAME = SQLDatabase.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID='" + EscapeSqlLiteral(FileFolderID) + "'", false).ToString();
                
                // Every conversion branch writes its PDF to this path, under the Upload folder and
                // named after the file id, and all later steps read from it.
                string strNewDocumentName = HttpContext.Current.Server.MapPath("Upload") + "\\" + FileFolderID + ".pdf";
                string Extension = System.IO.Path.GetExtension(FILENAME);
                // The ViewerType returned here chooses which of the three conversion branches
                // below runs.
                ViewerType Viewer = Common.CanOpenbyDevExpress(Extension);

                MemoryStream ms = new MemoryStream();
                MemoryStream msnew = new MemoryStream();
                // The stored bytes are copied into a stream and rewound to position 0 so the
                // DevExpress and GdPicture loaders read from the start.
                msnew.Write(DOCUMENT, 0, DOCUMENT.Length);
                msnew.Seek(0, SeekOrigin.Begin);

                if (Viewer == ViewerType.RTF)
                {
                    DevExpress.XtraRichEdit.RichEditDocumentServer BX = new DevExpress.XtraRichEdit.RichEditDocumentServer();
                    // The extension is upper-cased with the application's culture, so ".docx" and
                    // ".DOCX" take the same case.
                    switch (Path.GetExtension(FILENAME).ToUpper(Common.getculture()))
                    {
                        case ".RTF":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                            break;
                        case ".DOC":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                            break;
                        case ".DOCX":
                        case ".DOCM":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                            break;
                        case ".MHT":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                            break;
                        case ".HTM":
                        case ".HTML":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.Html);
                            break;
                        case ".ODT":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                            break;
                        case ".EPUB":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                            break;
                        case ".TXT":
                        case ".LOG":
                        case ".INI":
                        case ".SQL":
                        case ".XML":
                        case ".CONFIG":
                            BX.LoadDocument(msnew, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                            break;
                    }




                    // The rich-edit server renders whatever it loaded straight to the shared PDF
                    // path, and it is disposed right after.
                    BX.ExportToPdf(strNewDocumentName);
                    BX.Dispose();
 

                }
                else if(Viewer==ViewerType.SpreadSheet)
                {
                    // Spreadsheet formats follow the same pattern: load by extension, then export
                    // to the same PDF path.
                    DevExpress.Spreadsheet.Workbook BX = new DevExpress.Spreadsheet.Workbook();
                    switch (Path.GetExtension(FILENAME).ToUpper(Common.getculture()))
                    {
                        case ".XLS":
                            BX.LoadDocument(msnew, DevExpress.Spreadsheet.DocumentFormat.Xls);
                            break;
                        case ".XLSX":
                            BX.LoadDocument(msnew, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                            break;
                        case ".XLSM":
                            BX.LoadDocument(msnew, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                            break;
                        case ".CSV":
                            BX.LoadDocument(msnew, DevExpress.Spreadsheet.DocumentFormat.Csv);
                            break;
                    }
                    BX.ExportToPdf(strNewDocumentName);
                    BX.Dispose();
                }
                else if (Viewer == ViewerType.PDF)
                {
                    // A real PDF is written to disk unchanged; any other file that maps to the PDF
                    // viewer is loaded as an image and saved as a PDF instead.
                    if (Path.GetExtension(FILENAME).ToUpper(Common.getculture()) == ".PDF")
                    {
                        // FileMode.Create replaces any earlier file at this path, so a PDF left by
                        // a previous run for the same file id is overwritten.
                        FileStream fs = new FileStream(strNewDocumentName, FileMode.Create, FileAccess.Write);
                        fs.Write(DOCUMENT, 0, DOCUMENT.Length);
                        fs.Close();
                        fs.Dispose();
                    }
                    else
                    {
                        // The image is held by an integer handle, which must be released before
                        // the imaging object is disposed.
                        GdPicture10.GdPictureImaging Image2Pdf = new GdPicture10.GdPictureImaging();
                        int image = Image2Pdf.CreateGdPictureImageFromStream(msnew);
                        Image2Pdf.SaveAsPDF(image, strNewDocumentName, false, "", "", "", "", "Melranex");
                        Image2Pdf.ReleaseGdPictureImage(image);
                        Image2Pdf.Dispose();
                    }
                }

                // removesign receives the path of the PDF just written, and it has to be done with
                // that file before it is reopened for stamping on the next lines.
                removesign(strNewDocumentName);

                //Stamp all signatures
                PdfInsertObject PdfInsertObj = new PdfInsertObject();
                // All text and images are queued on this object and only merged into the page
                // content when InsertObjects runs later.
                PdfInsertObj.LoadPDFDocument(strNewDocumentName);

                // Any type that starts with "Text" is drawn as text, so both "Text" and its longer
                // variants come through here.
                IEnumerable<Signature_Data> objTextAndIntialOnly = arrobjSign.Where(signobj => signobj.type.StartsWith("Text"));
                if (objTextAndIntialOnly.Count() > 0)
                {
                    foreach (Signature_Data objSignature in objTextAndIntialOnly)
                    {
                        // The offsets depend on the type. Plain "Text" moves 2 points right and
                        // not vertically; any other "Text..." type moves 3 right and 4 on the
                        // vertical axis.
                        int FontSypply = 0;
                        int Linesupply = 0;
                        // The comparison is exact and case-sensitive, so only the literal "Text"
                        // gets the smaller offsets.
                        if (objSignature.type == "Text" )
                        {
                            FontSypply = 2;
                            Linesupply = 0;
                        }
                        else
                        { 
                            FontSypply = 3;
                            Linesupply = 4;
                        }

                        //Text Signature
                        if (objSignature.Text.Contains("\n"))
                        {
                            // Each line is drawn as its own text object, stepping 12 units per
                            // line. For example, with locationY 500 and type "Text", the lines
                            // land at y 488, 476 and 464; another "Text..." type gives 492, 480
                            // and 468.
                            string[] TextArray = objSignature.Text.Split('\n');
                            int col=0;
                            foreach (string strsign in TextArray)
                            {
                               
                                System.Drawing.Point objLocation;
                                // For the first line, col is 0, so both formulas give the same
                                // position; the second formula only adds the -12*col step for
                                // later lines.
                                if (col==0)
                                {
                                    objLocation = new System.Drawing.Point(Convert.ToInt32(objSignature.locationX) + FontSypply, Convert.ToInt32(objSignature.locationY - 12) + Linesupply);
                                }
                                else
                                {
                                    objLocation = new System.Drawing.Point(Convert.ToInt32(objSignature.locationX) + FontSypply, Convert.ToInt32(objSignature.locationY - 12 + Linesupply - 12 * col));
                                }
                                col++;
                                CustomText Sign = new CustomText();
                                Sign.Align = TextAlign.Left;
                                // Text is drawn at size 10 with the arial.ttf file from the site's
                                // fonts folder, so that file must exist on the server.
                                Sign.FontFile = HttpContext.Current.Server.MapPath("fonts") + "\\arial.ttf";
                                Sign.FontSize = 10;
                                Sign.PageNumber = objSignature.pageno;
                                Sign.StartingPointPosition = objLocation;
                                Sign.Text = strsign;
                                PdfInsertObj.AddText(Sign);
                            }
                        }
                        else
                        {
                            // A single-line text uses the same position as the first line of a
                            // multi-line text.
                            System.Drawing.Point objLocation = new System.Drawing.Point(Convert.ToInt32(objSignature.locationX) + FontSypply, Convert.ToInt32(objSignature.locationY - 12 + Linesupply));
                            CustomText Sign = new CustomText();
                            Sign.Align = TextAlign.Left;
                            Sign.FontFile = HttpContext.Current.Server.MapPath("fonts") + "\\arial.ttf";
                            Sign.FontSize = 10;
                            Sign.PageNumber = objSignature.pageno;
                            Sign.StartingPointPosition = objLocation;
                            Sign.Text = objSignature.Text;
                            
                            
                           
                            PdfInsertObj.AddText(Sign);

                        }
                    }
                }

                // This exact-match filter covers the image-based types. Sign and Initials draw
                // only the uploaded image, while Cross and Check also draw a fixed bitmap from the
                // images folder.
                IEnumerable<Signature_Data> objSignOrInitials = arrobjSign.Where(signobj => signobj.type == "Sign" || signobj.type == "Initials" || signobj.type == "Cross" || signobj.type == "Check");
                if (objSignOrInitials.Count() > 0)
                {
                    foreach (Signature_Data objSignature in objSignOrInitials)
                    {
                        // Cross and Check entries can carry an uploaded image too; when one is
                        // present, it is drawn before the mark.
                        if (objSignature.Image != null)
                        {
                            Byte[] img = objSignature.Image;
                            // The uploaded bytes are decoded into a bitmap and then redrawn onto a
                            // new bitmap of the same size, so whatever format came in is
                            // re-encoded as PNG below.
                            System.Drawing.Bitmap GDIimage = new System.Drawing.Bitmap(new MemoryStream(new MemoryStream(img).ToArray()));

                            System.Drawing.Bitmap _img = new System.Drawing.Bitmap(GDIimage.Width, GDIimage.Height);
                            System.Drawing.Graphics _graph = System.Drawing.Graphics.FromImage(_img);
                            _graph.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
                            _graph.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                            _graph.DrawImage(GDIimage, new System.Drawing.Rectangle(0, 0, GDIimage.Width, GDIimage.Height));

                            MemoryStream stream = new MemoryStream();
                            _img.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                            
                            var bytes = stream.ToArray();
                            // The image is scaled to three quarters of the given size and its box
                            // is anchored so its lower edge sits 2 units below locationY. For
                            // example, locationX 100, locationY 500, sizewd 200 and sizeht 80 give
                            // x 104, y 438, width 150 and height 60.
                            PdfInsertObj.AddImage(bytes, new System.Drawing.Rectangle(objSignature.locationX + 4, Convert.ToInt32(objSignature.locationY - objSignature.sizeht * 0.75 - 2), Convert.ToInt32(objSignature.sizewd * 0.75), Convert.ToInt32(objSignature.sizeht * 0.75)), objSignature.pageno, ImagePosition.Transparent);
                            _graph.Dispose();
                            _img.Dispose();
                            GDIimage.Dispose();
                        }

                        if (objSignature.type == "Cross")
                        {
                            // The cross mark is loaded from disk on each pass, and its Graphics
                            // object only sets quality flags; the bitmap is saved as PNG without
                            // being redrawn.
                            System.Drawing.Bitmap imgCross = new System.Drawing.Bitmap(HttpContext.Current.Server.MapPath("images\\crossmark.png"));
                            System.Drawing.Graphics _graph2 = System.Drawing.Graphics.FromImage(imgCross);
                            _graph2.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                            _graph2.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                            _graph2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;

                            MemoryStream stream = new MemoryStream();
                            imgCross.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                            
                            var bytes = stream.ToArray();
                            // The mark's box is the field size less 6 in each direction, not the
                            // 0.75 scale used for uploaded images, while its x and y are computed
                            // the same way.
                            PdfInsertObj.AddImage(bytes, new System.Drawing.Rectangle(objSignature.locationX + 4, Convert.ToInt32(objSignature.locationY - objSignature.sizeht * 0.75 - 2), objSignature.sizewd-6, objSignature.sizeht-6), objSignature.pageno, ImagePosition.Transparent);
                            _graph2.Dispose();
                            imgCross.Dispose();
                        }

                        if (objSignature.type == "Check")
                        {
                            System.Drawing.Bitmap imgCheck = new System.Drawing.Bitmap(HttpContext.Current.Server.MapPath("images\\checkbox.png"));
                            System.Drawing.Graphics _graph2 = System.Drawing.Graphics.FromImage(imgCheck);
                            _graph2.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                            _graph2.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                            _graph2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;

                            MemoryStream stream2 = new MemoryStream();
                            imgCheck.Save(stream2, System.Drawing.Imaging.ImageFormat.Png);
                            var bytes2 = stream2.ToArray();
                            // The check mark is placed exactly like the cross mark, with the same
                            // size and position rules.
                            PdfInsertObj.AddImage(bytes2, new System.Drawing.Rectangle(objSignature.locationX + 4, Convert.ToInt32(objSignature.locationY - objSignature.sizeht * 0.75 - 2), objSignature.sizewd-6, objSignature.sizeht-6), objSignature.pageno, ImagePosition.Transparent);
                            _graph2.Dispose();
                            imgCheck.Dispose();
                        }
                    }
                }

                // Every queued text and image is merged here, and the stamped PDF is returned as
                // bytes, not written back to disk.
                Byte[] pdfWithSignatures = PdfInsertObj.InsertObjects();

                PDFSign ObjPDFSign = new PDFSign();
                ObjPDFSign.LoadPDFDocument(pdfWithSignatures);

                int totalnoofpages = 0;
                // The page count is read before signing and later passed to the check-in as the
                // new version's page count.
                totalnoofpages = ObjPDFSign.DocumentProperties.NumberOfPages;
               
                Byte[] pfx;
                X509Certificate2 privatecertificate;

                // The certificate is the PFX blob from the first active CERTIFICATES row, opened
                // with the password held in pfxPassword.
                pfx = (byte[])dt.Rows[0]["PFXFILE"];
                privatecertificate = ObjPDFSign.LoadCertificate(pfx, pfxPassword);
               
                ObjPDFSign.DigitalSignatureCertificate = privatecertificate;
                // The signature is invisible, so the position and page settings below do not draw
                // anything onto the pages.
                ObjPDFSign.VisibleSignature = false;
                ObjPDFSign.SignatureBasicPosition = BasicSignatureLocation.BottomRight;
                ObjPDFSign.SignaturePage = 1;
                // AppendSignature is set so that this signature is added to the document's
                // existing ones.
                ObjPDFSign.AppendSignature = true;
                ObjPDFSign.SignedBy = FULLNAME;
                Guid Gender;
                Gender = Guid.NewGuid();
                string strGender;
                strGender = Gender.ToString();
                // A fresh GUID in the name gives each run its own output file next to the
                // converted PDF; the finally block deletes that file again.
                LOC = Path.GetDirectoryName(strNewDocumentName) + "\\" + Path.GetFileNameWithoutExtension(strNewDocumentName) + "_" + strGender + ".PDF";
                File.WriteAllBytes(LOC, ObjPDFSign.ApplyDigitalSignature());
                ObjPDFSign = null;
                PdfInsertObj = null;

                JalraVex.mainmodule.ConnectionString = Common.GetConnStr();

                string strFilesize = "0";
                string strVernote = "";

                // The size of the signed file on disk is passed as text to the check-in.
                FileInfo FI = new FileInfo(LOC);
                long size01 = FI.Length;
                strFilesize = size01.ToString();

                strVernote = "Automatic version created after Digital Signature.";

                //---------------------------------
                //IMPLMENT VERSIONING HERE FOR SIGNED DOCUMENT.
                // (a signature request's file is checked out by no one and its check-in is held back while the request
                // stands: its signed copy is stored as a new version, as a converted document's is)
                if (Viewer == ViewerType.PDF && Path.GetExtension(FILENAME).ToUpper(Common.getculture()) == ".PDF" && !Common.IsSignRequest(FileFolderID))
                {
                    using (ClsCheckInOut ObjCheckInOut = new ClsCheckInOut())
                    {
                        // A file that is not checked out is never checked in here, and the method
                        // returns false without logging anything.
                        if (ObjCheckInOut.IsCheckOut(FileFolderID))
                        {
                            // The signed file is checked in under the file id by the resolved
                            // user, with the page count and version note computed above and the
                            // KeepOriginal save mode.
                            if (ObjCheckInOut.CheckIn(FileFolderID, Path.GetFileName(LOC), strFilesize, totalnoofpages, strVernote, false, true, false, UID, "", "0", 0, "",false,false,"",false,Path.GetFileName(LOC), ClsCheckInOut .VersionSaveAs.KeepOriginal))
                            {
                                ArrayList oP4 = new ArrayList();
                                ArrayList oV4 = new ArrayList();
                                oP4.Add("USERID");
                                oV4.Add(UID);
                                oP4.Add("FILEID");
                                oV4.Add(FileFolderID);
                                oP4.Add("CERTIFY");
                                oV4.Add(Convert.ToInt32("-1"));
                                oP4.Add("REASON");
                                oV4.Add("");
                                oP4.Add("CRID");
                                oV4.Add(dt.Rows[0]["CRID"]);
                                // The signature log is written only after a successful check-in,
                                // recording the user, file, the value -1 for CERTIFY, an empty
                                // reason and the certificate's CRID.
                                SQLDatabase.storeProcedureNonQuery("ADDSIGNATURELOG", oP4, oV4);
                                JalraVex.MelranexWorkflow.Workflow ObjWorkflow = new JalraVex.MelranexWorkflow.Workflow();
                                // The workflow is told about the signing after the log entry, and
                                // its object is disposed straight away.
                                ObjWorkflow.ActionWhenDocumentDigitallySigned(FileFolderID, UID);
                                ObjWorkflow.Dispose();
                                oP4 = null;
                                oV4 = null;
                                
                                try
                                {
                                    // A failed delete is ignored here; the finally block tries the
                                    // same delete again.
                                    if (File.Exists(LOC))
                                    {
                                        File.SetAttributes(LOC, FileAttributes.Normal);
                                        File.Delete(LOC);
                                    }
                                }
                                catch (Exception)
                                { }

                                return true;
                               
                            }
                            else
                                return false;
                        }
                        else
                            return false;
                    }
                }

                //---------------------------------
                //IMPLMENT VERSIONING HERE FOR SIGNED DOCUMENT.
                else
                {
                    // The new version keeps the original base name with a .pdf extension, because
                    // the stored bytes are now a PDF.
                    string NewFileNameSigned = Path.GetFileNameWithoutExtension(FILENAME) + ".pdf";

                    ArrayList oP1 = new ArrayList();
                    ArrayList oV1 = new ArrayList();
                    ArrayList oP = new ArrayList();
                    ArrayList oV = new ArrayList();
                    ArrayList oT = new ArrayList();
                    ArrayList oL = new ArrayList();
                    ArrayList os = new ArrayList();
                    // For each parameter, one entry is added to each of the parallel lists: name
                    // in oP1, value in oV1, SqlDbType in oT, length in oL and a 1 in os. The order
                    // of the Add calls varies, but each list stays aligned by position.
                    oP1.Add("SRCFILEID");
                    oV1.Add(FileFolderID);
                    oT.Add(SqlDbType.Char);
                    oL.Add(10);
                    os.Add(1);
                    oP1.Add("CURRENTUSER");
                    oV1.Add(UID);
                    oT.Add(SqlDbType.Char);
                    oL.Add(6);
                    os.Add(1);
                    oP1.Add("SAVEASEXTNAME");
                    oV1.Add(NewFileNameSigned);
                    os.Add(1);
                    oT.Add(SqlDbType.NVarChar);
                    oL.Add(255);
                    Byte[] fileBuffer = null;
                    // The signed file is read back from disk, and its byte count becomes the
                    // declared length of the VarBinary parameter (0 if nothing was read).
                    fileBuffer = Common.GetBytesFromFile(LOC);
                    oP1.Add("SAVEASDOCUMENT");
                    oV1.Add(fileBuffer);
                    oT.Add(SqlDbType.VarBinary);
                    long lengthsc = 0;
                    if (fileBuffer != null)
                        lengthsc = fileBuffer.Length;
                    else
                        lengthsc = 0;
                    oL.Add(lengthsc);
                    os.Add(1);
                    double lengththumb = 0;
                    int? iPGcount = 0;
                    // The thumbnail is built at 170 by 220 from the signed file, and iPGcount is
                    // filled by reference with the page count that is stored as PGCOUNT.
                    Byte[] _ThumbnailArray = Common.CreateThumbnailNew(LOC, 170, 220, ref iPGcount, 1);
                    oP1.Add("THUMB");
                    // With no thumbnail, DBNull is stored and the declared length is 0.
                    if (_ThumbnailArray != null)
                    {
                        oV1.Add(_ThumbnailArray);
                        if ((object)_ThumbnailArray != System.DBNull.Value)
                            lengththumb = _ThumbnailArray.Length;
                        else
                            lengththumb = 0;
                    }
                    else
                    {
                        oV1.Add(System.DBNull.Value);
                        lengththumb = 0;
                    }
                    oT.Add(SqlDbType.VarBinary);
                    oL.Add(lengththumb);
                    os.Add(1);
                    ms.Close();
                    oP1.Add("PGCOUNT");
                    oV1.Add(iPGcount);
                    oT.Add(SqlDbType.Int);
                    oL.Add(4);
                    os.Add(1);
                    oP1.Add("VERNOTE");
                    oV1.Add(strVernote);
                    os.Add(1);
                    oT.Add(SqlDbType.NVarChar);
                    oL.Add(255);
                    // The signed PDF is stored as a new version of the source file in a single
                    // stored-procedure call; oP is passed by reference to the helper.
                    SQLDatabase.storeProcedureNonQuery("IMPORTNEWFILEVERSION", oP1, oV1, os, ref oP, oT, oL);
                    ArrayList oP2 = new ArrayList();
                    ArrayList oV2 = new ArrayList();
                    oP2.Add("USERID");
                    oV2.Add(UID);
                    oP2.Add("FILEID");
                    oV2.Add(FileFolderID);
                    oP2.Add("CERTIFY");
                    oV2.Add(Convert.ToInt32("-1"));
                    oP2.Add("REASON");
                    oV2.Add("");
                    oP2.Add("CRID");
                    // The log entry matches the check-in path, including the certificate's CRID
                    // from the first active row.
                    oV2.Add(dt.Rows[0]["CRID"]);
                    SQLDatabase.storeProcedureNonQuery("ADDSIGNATURELOG", oP2, oV2);
                    JalraVex.MelranexWorkflow.Workflow ObjWorkflow = new JalraVex.MelranexWorkflow.Workflow();
                    ObjWorkflow.ActionWhenDocumentDigitallySigned(FileFolderID, UID);
                    ObjWorkflow.Dispose();
                    try
                    {
                        // Unlike the check-in path, a failure to delete the file here is reported
                        // through Error_Display.
                        if (File.Exists(LOC))
                        {
                            File.SetAttributes(LOC, FileAttributes.Normal);
                            File.Delete(LOC);
                        }
                    }
                    catch (Exception ex) { Common.Error_Display(ex); }
                    // Returning from inside the try still runs the finally block, which deletes
                    // the file again if it remains and closes the connection.
                    return true;

                }

            }
            catch (Exception ex)
            {
                // Any failure from conversion to versioning is reported and turned into false; the
                // finally block still cleans up.
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // The signed temporary file is deleted on every exit path; only that file is
                // deleted, and the converted PDF in Upload stays.
                try
                {
                    if (File.Exists(LOC))
                    {
                        File.SetAttributes(LOC, FileAttributes.Normal);
                        File.Delete(LOC);
                    }
                }
                catch (Exception)
                { }
                if (SQLDatabase.blnConOpen)
                    SQLDatabase.closeConnection();
            }

        }


        /// <summary>
        /// Returns one value for the requested key. INITIALS, FIRSTNAME, LASTNAME, FULLNAME,
        /// EMAILID, COMPANY and TITLE give a single value, ALL gives a ♠-separated signature
        /// record, any other key gives "-1", and an exception also gives "-1".
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string GetUserData(string val,string userid)
        {
            string UID = userid;
            // A caller may ask only for "000000" or for the signed-in user's own id; "000000" is
            // replaced by that id.
            if (userid == "000000")
            {
                UID = clsAppSetting.ApplicationSetting.UserID;
            }
            else if (userid != clsAppSetting.ApplicationSetting.UserID)
            {
                return ""; // the signed-in user's own data only: another user's name, e-mail and signature are not handed out
            }
            DBOperation.clsSQLDBOperation SQLDatabase = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                SQLDatabase.OpenConnection();

                if (val == "INITIALS")
                {
                    // The name is split on single spaces. "Ann Lee" gives "AL", and a one-word
                    // name gives its first letter. An empty name makes Substring throw, and the
                    // catch returns "-1".
                    String[] FULLNAMEArray = SQLDatabase.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + EscapeSqlLiteral(UID) + "'", false).ToString().Split(' ');
                    String initials = "";
                    if (FULLNAMEArray.Count() > 1)
                    {
                        String first_name = FULLNAMEArray[0];
                        String last_name = FULLNAMEArray[1];
                        initials = FULLNAMEArray[0].Substring(0, 1) + FULLNAMEArray[1].Substring(0, 1);
                    }
                    else
                    {
                        String first_name = FULLNAMEArray[0];
                        String last_name = FULLNAMEArray[0];
                        initials = FULLNAMEArray[0].Substring(0, 1);
                    }
                    return initials;
                }
                else if (val == "FIRSTNAME" || val == "LASTNAME" || val == "FULLNAME")
                {
                    // For names with three or more words, only the first two are used. "Ann Marie
                    // Lee" gives first name "Ann" and last name "Marie", while FULLNAME returns
                    // the whole stored string.
                    String FULLNAME = SQLDatabase.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + EscapeSqlLiteral(UID) + "'", false).ToString();
                    String[] FULLNAMEArray = FULLNAME.Split(' ');
                    String First_NAME;
                    String Last_NAME;
                    if (FULLNAMEArray.Count() > 1)
                    {
                        First_NAME = FULLNAMEArray[0];
                        Last_NAME = FULLNAMEArray[1];
                    }
                    else
                    {
                        First_NAME = FULLNAMEArray[0];
                        Last_NAME = FULLNAMEArray[0];
                    }


                    if (val == "FIRSTNAME")
                    {
                        return First_NAME;
                    }
                    else if (val == "LASTNAME")
                    {
                        return Last_NAME;
                    }
                    else
                    {
                        return FULLNAME;
                    }
                }
                else if (val == "EMAILID")
                {
                    return SQLDatabase.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" + EscapeSqlLiteral(UID) + "'", false).ToString();
                }
                else if (val == "COMPANY")
                {
                    // The company name comes from the SETTING table and does not depend on the
                    // user.
                    return SQLDatabase.cmdExecuteScalar("SELECT COMPANYNAME FROM SETTING", false).ToString();
                }
                else if (val == "TITLE")
                {
                    // TITLE always returns the fixed text "Title".
                    return "Title";
                }
                else if (val == "ALL")
                {
                    // Only WEB_SIGN and WEB_INITIAL rows are read. Descending order on USEDFOR
                    // puts WEB_SIGN ahead of WEB_INITIAL, so when both exist, row 0 is the
                    // signature and row 1 the initials.
                    DataTable dt = SQLDatabase.cmdDataTable("SELECT SIGNID,IMAGE_OR_TEXT,IMAGEFILE,SIGN_TEXT,FONT,USEDFOR,DESIGNATION,COMPANYNAME,NAME,EMAILID,FINALIMAGE FROM SIGNATURE WHERE USERID='" + EscapeSqlLiteral(UID) + "' AND (USEDFOR='WEB_INITIAL' OR USEDFOR='WEB_SIGN' ) ORDER BY USEDFOR DESC ");
                    string strSingleSign = "-1";
                    if (dt.Rows.Count > 0)
                    {
                        DataRow dr = dt.Rows[0];
                        foreach (DataColumn dc in dt.Columns)
                        {
                            // The first column value (SIGNID) starts the string. Each later column
                            // follows a ♠, with the two image columns sent as Base64 and an empty
                            // field when they are DBNull.
                            if (strSingleSign == "-1")
                            {
                                strSingleSign = dr[dc].ToString();
                            }
                            else if (dc.ColumnName == "IMAGEFILE")
                            {
                                if (dr[dc] != System.DBNull.Value)
                                {
                                    Byte[] arrImage = (Byte[])dr[dc];
                                    strSingleSign = strSingleSign + "♠" + System.Convert.ToBase64String(arrImage);
                                }
                                else
                                    strSingleSign = strSingleSign + "♠";
                            }
                            else if (dc.ColumnName == "FINALIMAGE")
                            {
                                if (dr[dc] != System.DBNull.Value)
                                {
                                    Byte[] arrImage = (Byte[])dr[dc];
                                    strSingleSign = strSingleSign + "♠" + System.Convert.ToBase64String(arrImage);
                                }
                                else
                                    strSingleSign = strSingleSign + "♠";
                            }
                            else
                            {
                                strSingleSign = strSingleSign + "♠" + dr[dc].ToString();
                            }
                        }

                        // A second row adds only four fields: its SIGN_TEXT, SIGNID, IMAGEFILE and
                        // FINALIMAGE, in that order.
                        if (strSingleSign != "-1" && dt.Rows.Count > 1)
                        {
                            
                            strSingleSign = strSingleSign+"♠"+ dt.Rows[1]["SIGN_TEXT"].ToString()
                                 +"♠"+ dt.Rows[1]["SIGNID"].ToString();
                            if (dt.Rows[1]["IMAGEFILE"] != System.DBNull.Value)
                            {
                                strSingleSign = strSingleSign + "♠" + System.Convert.ToBase64String((Byte[])dt.Rows[1]["IMAGEFILE"]);
                            }
                            else
                                strSingleSign = strSingleSign + "♠";
                            if (dt.Rows[1]["FINALIMAGE"] != System.DBNull.Value)
                            {
                                strSingleSign = strSingleSign + "♠" + System.Convert.ToBase64String((Byte[])dt.Rows[1]["FINALIMAGE"]);
                            }
                            else
                                strSingleSign = strSingleSign + "♠";

                        }


                        return strSingleSign;
                    }
                    else
                    {
                        //No Sign Use Name As Default
                        string FULLNAME = "";
                        string EML = "";
                        // With no stored signature, a default is built from the user's name and
                        // e-mail, read from USERMASTER or, for "000000", from the application
                        // settings.
                        if (userid != "000000")
                        {
                            DataTable dt2 = SQLDatabase.cmdDataTable("SELECT FULLNAME, EMAIL FROM USERMASTER WHERE USERID='" + EscapeSqlLiteral(userid) + "'");
                            if (dt2.Rows.Count > 0)
                            {
                                FULLNAME = dt2.Rows[0]["FULLNAME"].ToString();
                                EML = dt2.Rows[0]["EMAIL"].ToString();
                            }
                            
                        }
                        else
                        {
                            FULLNAME = clsAppSetting.ApplicationSetting.UserFullName;
                            EML = clsAppSetting.ApplicationSetting.UserEmail;
                        }
                        {
                            
                            // The leading "-1" tells the caller that no stored signature was
                            // found. For example, "Ann Lee" with an e-mail gives
                            // "-1♠Ann♠Lee♠<email>♠AL".
                            String[] FULLNAMEArray = FULLNAME.Split(' ');
                            String First_NAME;
                            String Last_NAME;
                            if (FULLNAMEArray.Count() > 1)
                            {
                                First_NAME = FULLNAMEArray[0];
                                Last_NAME = FULLNAMEArray[1];
                                String Initial = FULLNAMEArray[0].Substring(0, 1) + FULLNAMEArray[1].Substring(0, 1);
                                strSingleSign = "-1" + "♠" + First_NAME + "♠" + Last_NAME + "♠" + EML + "♠" + Initial;
                            }
                            else
                            {
                                First_NAME = FULLNAMEArray[0];
                                Last_NAME = FULLNAMEArray[0];
                                String Initial = FULLNAMEArray[0].Substring(0, 1);
                                strSingleSign = "-1" + "♠" + First_NAME + "♠" + Last_NAME + "♠" + EML + "♠" + Initial;
                            }


                        }
                        return strSingleSign;
                    }
                    
                }                
                else
                    return "-1";


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "-1";
            }
            finally
            {
                if (SQLDatabase.blnConOpen)
                    SQLDatabase.closeConnection();
            }
        }

        /// <summary>
        /// Returns today's server date in the server culture's short date format, or "-1" if that
        /// throws.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string GetDateFromServer()
        {
            try
            {
                DateTime _dt = DateTime.Now;
                return _dt.ToShortDateString();
            }
            catch (Exception ex)
            {
                return "-1";
            }
        }

        /// <summary>
        /// Returns the server's local date and short time, separated by a single space, in the
        /// server culture's formats.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string GetDateTimeFromServer()
        {
            try
            {
                DateTime _dt = DateTime.Now;
                return _dt.ToShortDateString() + " " + _dt.ToShortTimeString();
            }
            catch (Exception ex)
            {
                return "-1";
            }
        }

        /// <summary>
        /// Only the exact string "TRUE" turns the preview on; any other value, including "true",
        /// turns it off. The session's settings object gets both the property and its tag value.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string SetPreviewSetting(String parameter)
        {
            try
            {
                ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).
                            WebShowDocumentPreview = (parameter == "TRUE") ? true : false;

                ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).
                    SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WEBSHOWDOCUMENTPREVIEW, (parameter == "TRUE") ? true : false);


                // "F" is returned whether or not the update worked; a missing session object
                // throws, which is caught and reported.
                return "F";
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
                return "F";
            }
        }

        /// <summary>
        /// Works the same way as SetPreviewSetting, but for the profile panel flag and its own tag
        /// code.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string SetProfileSetting(String parameter)
        {
            try
            {
                ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).
                            WebShowProfilePanel = (parameter == "TRUE") ? true : false;

                ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).
                    SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DSSHOWWEBPROFILEPANEL, (parameter == "TRUE") ? true : false);


                return "F";
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
                return "F";
            }

        }

        /// <summary>
        /// LinkType "SL" targets a shared link and "RL" a request link; Mode "E" expires the link
        /// and "D" deletes it. Any other combination leaves the status false, and "F" is returned.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string Delete_ExpireSharedLink(string TokenID, string Mode, string LinkType)
        {
            DBOperation.clsSQLDBOperation SQLDatabase = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                bool _status = false;
                SQLDatabase.OpenConnection();
                if (LinkType == "SL")
                {
                    JalraVex.MelranexSharedLink.ShareLink objSharedLink = new JalraVex.MelranexSharedLink.ShareLink(TokenID);
                    if (Mode == "E")
                    {
                        _status = objSharedLink.SaveSharedLink(JalraVex.SharedSaveMode.Expire, ref objSharedLink);
                    }
                    else if (Mode == "D")
                    {
                        _status = objSharedLink.SaveSharedLink(JalraVex.SharedSaveMode.Delete, ref objSharedLink);
                    }
                }
                else if (LinkType == "RL")
                {
                    JalraVex.MelranexRequestLink.RequestLink objSharedLink = new JalraVex.MelranexRequestLink.RequestLink(TokenID);
                    if (Mode == "E")
                    {
                        _status = objSharedLink.SaveRequestLink(JalraVex.RequestSaveMode.Expire, ref objSharedLink);
                    }
                    else if (Mode == "D")
                    {
                        _status = objSharedLink.SaveRequestLink(JalraVex.RequestSaveMode.Delete, ref objSharedLink);
                    }
                }
                

                // "T" is returned only when the chosen save call reports success.
                if (_status == true)
                    return "T";
                else
                    return "F";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
            finally
            {
                if (SQLDatabase.blnConOpen)
                    SQLDatabase.closeConnection();
            }

        }

        /// <summary>
        /// Converts HTML to plain text. Whitespace is collapsed first, head and script blocks are
        /// removed, line breaks are inserted before br and p tags, then every tag is stripped and a
        /// fixed set of entities is decoded.
        /// </summary>
        public string HTMLToText(string HTMLCode)
        {
            // Remove new lines since they are not visible in HTML
            HTMLCode = HTMLCode.Replace("\n", " ");

            // Remove tab spaces
            HTMLCode = HTMLCode.Replace("\t", " ");

            // Remove multiple white spaces from HTML
            HTMLCode = System.Text.RegularExpressions.Regex.Replace(HTMLCode, @"\s+", " ");

            // Remove HEAD tag
            HTMLCode = System.Text.RegularExpressions.Regex.Replace(HTMLCode, "<head.*?</head>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline);

            // Remove any JavaScript
            HTMLCode = System.Text.RegularExpressions.Regex.Replace(HTMLCode, "<script.*?</script>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline);

            // Line breaks are inserted only after whitespace has been collapsed, so the inserted
            // newlines are not turned back into spaces.
            System.Text.StringBuilder sbHTML = new System.Text.StringBuilder(HTMLCode);
            // Replace special characters like &, <, >, " etc.
            string[] OLDtokens = { "&nbsp;", "&amp;", "&quot;", "&lt;", "&gt;", "&reg;", "&copy;", "&bull;", "&trade;" };
            string[] NEWtokens = { " ", "&", "\"", "<", ">", "®", "©", "•", "™" };
            // Check if there are line breaks (<br>) or paragraph (<p>)
            sbHTML.Replace("<br>", "\n<br>");
            sbHTML.Replace("<br ", "\n<br ");
            sbHTML.Replace("<p ", "\n<p ");
            sbHTML.Replace("<br/>", "\r\n");

            // Finally, remove all HTML tags and return plain text
            sbHTML = new System.Text.StringBuilder(System.Text.RegularExpressions.Regex.Replace(sbHTML.ToString(), @"<[^>]*>", ""));
            // Entities are decoded only after tags are stripped, so a decoded "&lt;b&gt;" survives
            // as the text "<b>" instead of being removed as a tag.
            for (Int32 i = 0; i < OLDtokens.Length; i++)
            {
                sbHTML.Replace(OLDtokens[i], NEWtokens[i]);
            }
            return sbHTML.ToString();
        }
    }
}
