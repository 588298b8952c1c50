/*
 * Lets a signed-in user upload a CSV or XML file and pick one of its columns. Each upload is saved
 * into a per-page storage keyed by SubmissionID, and the upload callback sends the saved path and
 * original name back to the client. A later postback whose argument carries FILLCOLUMNS with that
 * path and name parses the file once into a DataTable cached in Session["DTCOL"], then binds the
 * table's column names to cmbColumn. Both parsers refuse paths that resolve outside the Upload
 * directory and report errors through Common.Error_Display rather than throwing.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DevExpress.Web;
using DevExpress.Web.ASPxTreeList;
using System.IO;
using System.Collections.Generic;
using GalbeRio;
using System.Text.RegularExpressions;
using DBOperation;
using DevExpress.Pdf;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Xml;

namespace EvlaVia
{
    public partial class PropFromFile : System.Web.UI.Page
    {
        /// <summary>
        /// Kept in the hidden field so the same storage key survives postbacks and upload
        /// callbacks.
        /// </summary>
        protected string SubmissionID
        {
            get { return HiddenField.Get("SubmissionID").ToString(); }
            set { HiddenField.Set("SubmissionID", value); }
        }

        const string UploadDirectory = "~/Upload/";
        private UploadedFilesStorage UploadedFilesStorage
        {
            get { return UploadControlHelper.GetUploadedFilesStorageByKey(SubmissionID); }
        }

        protected void ProcessSubmit(string description, List<UploadedFileInfo> fileInfos)
        {
            foreach (var item in fileInfos)
            {
                var content = File.ReadAllBytes(item.FilePath);
            }
        }

        protected void Page_PreLoad(object sender, EventArgs e)
        {
            // Runs before Page_Load, so expired storages are cleared before this request creates
            // or uses its own.
            UploadControlHelper.RemoveOldStorages();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin(false);
            if (!IsPostBack)
            {
                // The first load gets a fresh key and storage, and Session["DTCOL"] is cleared so
                // a column list cached from an earlier file is not reused.
                SubmissionID = UploadControlHelper.GenerateUploadedFilesStorageKey();
                UploadControlHelper.AddUploadedFilesStorage(SubmissionID);
                Session["DTCOL"] = null;
            }
            else
            {
                if (Request[postEventArgumentID].Trim().Contains("FILLCOLUMNS"))
                {
                    // Expected argument shape is FILLCOLUMNS♠path♠filename: args[1] is the saved
                    // file path and args[2] is the name whose extension picks the parser.
                    string[] args = Request[postEventArgumentID].Trim().Split(new string[] { "♠" }, StringSplitOptions.None);
                    // Parsing happens only when nothing is cached, so later FILLCOLUMNS postbacks
                    // reuse the first parsed table until the page is loaded fresh.
                    if (Session["DTCOL"] == null)
                    {
                        if (args[2].ToUpper().EndsWith("CSV"))
                        {
                            DataTable dtColumn = ConvertCSVtoDataTable(args[1]);
                            Session["DTCOL"] = dtColumn;
                        }
                        else if (args[2].ToUpper().EndsWith("XML"))
                        {
                            // Only the first table of the DataSet read from the XML supplies the
                            // columns.
                            DataTable dtColumn = (ConvertXMLtoDataTable(args[1])).Tables[0];
                            Session["DTCOL"] = dtColumn;
                        }
                    }

                    DataTable dt = (DataTable)Session["DTCOL"];
                    // Builds a one-column table with one row per source column name; a CSV header
                    // "Id,Name" yields rows "Id" and "Name", used as both value and text of the
                    // combo box.
                    DataTable dtColumns = new DataTable();
                    dtColumns.Columns.Add("column1");
                    for (int i = 0; i <= dt.Columns.Count - 1; i++)
                    {
                        DataRow dr = dtColumns.NewRow();
                        dr[0] = dt.Columns[i].ColumnName;
                        dtColumns.Rows.Add(dr);
                    }
                    cmbColumn.DataSource = dtColumns;
                    cmbColumn.ValueField = dtColumns.Columns[0].ColumnName;
                    cmbColumn.TextField = dtColumns.Columns[0].ColumnName;
                    cmbColumn.DataBind();
                    txtFilename.Text = args[2];
                }
            }
        }

        protected void DocumentsUploadControl_FileUploadComplete(object sender, FileUploadCompleteEventArgs e)
        {
            bool bfirst = false;
            // A storage that is gone, for example removed by RemoveOldStorages, is recreated, and
            // bfirst records this so the client learns of it.
            if (UploadedFilesStorage == null)
            {
                bfirst = true;
                UploadControlHelper.AddUploadedFilesStorage(SubmissionID);
            }
            var fileInfo = UploadControlHelper.AddUploadedFileInfo(SubmissionID, e.UploadedFile.FileName);
            e.UploadedFile.SaveAs(fileInfo.FilePath);

            string urlToOpen = fileInfo.FilePath;
            // Callback data is path♠bfirst♠original file name, using the same ♠ separator that
            // Page_Load splits on.
            if (e.IsValid)
                e.CallbackData = urlToOpen + "♠" + bfirst + "♠" + e.UploadedFile.FileName;
        }

        protected void SubmitButton_Click(object sender, EventArgs e)
        {
            ValidateInputData();
            List<UploadedFileInfo> fileInfos = new List<UploadedFileInfo>();

            if (fileInfos.Count > 0)
            {
                ProcessSubmit("", fileInfos);
                UploadControlHelper.RemoveUploadedFilesStorage(SubmissionID);
                ASPxEdit.ClearEditorsInContainer(form1, true);
            }
        }
        private void ValidateInputData()
        {
        }

        public DataSet ConvertXMLtoDataTable(string strfilepath)
        {
            DataSet ds = new DataSet();
            try
            {
                if (!IsInUploadDirectory(strfilepath))
                {
                    throw new UnauthorizedAccessException();
                }
                XmlReaderSettings settings = new XmlReaderSettings();
                // DTDs are parsed, but with XmlResolver set to null no external entities or DTD
                // files are fetched.
                settings.DtdProcessing = DtdProcessing.Parse;
                settings.XmlResolver = null;
                using (FileStream fs = new FileStream(strfilepath, FileMode.Open, FileAccess.Read))
                using (XmlReader reader = XmlReader.Create(fs, settings))
                {
                    ds.ReadXml(reader);
                }
                return ds;

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return ds;
            }
        }
        public DataTable ConvertCSVtoDataTable(string strFilePath)
        {

            DataTable dt = new DataTable();
            try
            {
                if (!IsInUploadDirectory(strFilePath))
                {
                    throw new UnauthorizedAccessException();
                }

                using (StreamReader sr = new StreamReader(strFilePath))
                {
                // The first line supplies the column names and is split on plain commas, without
                // the quote handling used for data lines.
                string[] headers = sr.ReadLine().Split(',');
                foreach (string header in headers)
                {
                    dt.Columns.Add(header.Trim());
                }
                while (!sr.EndOfStream)
                {
                    // Splits only on commas followed by an even number of quotes, which are the
                    // commas outside quoted fields: a,"b,c",d gives a, "b,c" and d, with the
                    // quotes kept.
                    string[] rows = Regex.Split(sr.ReadLine(), ",(?=(?:[^\"]*\"[^\"]*\")*[^\"]*$)");
                    DataRow dr = dt.NewRow();
                    // Fields are read up to the header count; a line with fewer fields throws, and
                    // the catch returns the rows added so far.
                    for (int i = 0; i < headers.Length; i++)
                    {
                        dr[i] = rows[i].ToString().Trim();
                    }
                    dt.Rows.Add(dr);
                }
                }

                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return dt;
            }
        }

        private bool IsInUploadDirectory(string filePath)
        {
            // The trailing separator stops a sibling such as Upload2 from passing the prefix test,
            // and GetFullPath on both sides resolves ".." segments before the case-insensitive
            // comparison.
            string baseDir = System.IO.Path.GetFullPath(Server.MapPath(UploadDirectory));
            if (!baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
            {
                baseDir += System.IO.Path.DirectorySeparatorChar;
            }
            string fullPath = System.IO.Path.GetFullPath(filePath);
            return fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase);
        }

    }
}
