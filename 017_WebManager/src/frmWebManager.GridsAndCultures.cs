/*
 * Builds the data shown in the form's grids and handles the stop button for the IIS entries, as
 * part of the partial frmWebManager form class. bindCulture fills an in-memory
 * country/culture-code table that callers can bind to a picker. getShares queries share records
 * from the database, reshapes each row into the column layout that GridTable defines, binds the
 * result to gdShare and then sets up the gvShare columns and the edit, copy and delete buttons.
 * gvWeb_CustomRowCellEdit attaches picture-edit buttons to the Start, Stopped and Restart cells,
 * and btnStop_Click uses a fresh ServerManager to stop either the application pool (grid row 0) or
 * the web site (grid row 1).
 */
using DevExpress.XtraEditors;
using Microsoft.Web.Administration;
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Controls;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList;
using DevExpress.XtraGrid;
using DevExpress.Utils;

namespace WebManager
{
    public partial class frmWebManager : XtraForm
    {


        /// <summary>
        /// Returns a two-column table of COUNTRY display text and CODE culture string, filled from
        /// fixed literals, or null if building it throws; callers must check for null before
        /// binding. COUNTRY is not unique (Finland appears twice, with fi-FI and sv-FI), and some
        /// entries name a language region rather than a country (Basque, Catalan, Galician), so
        /// code that looks up a row should key on CODE.
        /// </summary>
        public DataTable bindCulture()
        {
            try
            {
                DataTable dt = new DataTable();
                DataRow row;
                // Both columns are strings, so a CODE such as "uz-UZ-Latn" or "div-MV" is stored
                // exactly as written, and nothing here checks it against the cultures installed on
                // the machine.
                DataColumn col1 = new DataColumn("COUNTRY", Type.GetType("System.String"));
                DataColumn col2 = new DataColumn("CODE", Type.GetType("System.String"));
                dt.Columns.AddRange(new DataColumn[] { col1, col2 });
                // Every entry repeats the same three steps: NewRow gives a row with the table's
                // schema, the two cells are set, and Rows.Add attaches it; a row that was never
                // added would not appear in the returned table.
                row = dt.NewRow();
                row["COUNTRY"] = "Albania";
                row["CODE"] = "sq-AL";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Algeria";
                row["CODE"] = "ar-DZ";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Argentina";
                row["CODE"] = "es-AR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Armenia";
                row["CODE"] = "hy-AM";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Australia";
                row["CODE"] = "en-AU";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Austria";
                row["CODE"] = "de-AT";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Bahrain";
                row["CODE"] = "ar-BH";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Basque";
                row["CODE"] = "eu-ES";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Belarus";
                row["CODE"] = "be-BY";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Belgium";
                row["CODE"] = "nl-BE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Belize";
                row["CODE"] = "en-BZ";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Bolivia";
                row["CODE"] = "es-BO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Brazil";
                row["CODE"] = "pt-BR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Brunei";
                row["CODE"] = "ms-BN";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Bulgaria";
                row["CODE"] = "bg-BG";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Canada";
                row["CODE"] = "fr-CA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Caribbean";
                row["CODE"] = "en-CB";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Catalan";
                row["CODE"] = "ca-ES";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Chile";
                row["CODE"] = "es-CL";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "China";
                row["CODE"] = "zh-CN";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Colombia";
                row["CODE"] = "es-CO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Costa Rica";
                row["CODE"] = "es-CR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Croatia";
                row["CODE"] = "hr-HR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Czech Republic";
                row["CODE"] = "cs-CZ";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Denmark";
                row["CODE"] = "da-DK";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Dominican Republic";
                row["CODE"] = "es-DO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Ecuador";
                row["CODE"] = "es-EC";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Egypt";
                row["CODE"] = "ar-EG";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "El Salvador";
                row["CODE"] = "es-SV";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Estonia";
                row["CODE"] = "et-EE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Faroe Islands";
                row["CODE"] = "fo-FO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Finland";
                row["CODE"] = "fi-FI";
                dt.Rows.Add(row);
                // Second Finland row: same COUNTRY as the one above but a different CODE, so a
                // display list shows two identical Finland captions.
                row = dt.NewRow();
                row["COUNTRY"] = "Finland";
                row["CODE"] = "sv-FI";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Former Yugoslav Republic of Macedonia";
                row["CODE"] = "mk-MK";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "France";
                row["CODE"] = "fr-FR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Galician";
                row["CODE"] = "gl-ES";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Georgia";
                row["CODE"] = "ka-GE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Germany";
                row["CODE"] = "de-DE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Greece";
                row["CODE"] = "el-GR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Guatemala";
                row["CODE"] = "es-GT";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Honduras";
                row["CODE"] = "es-HN";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Hong Kong SAR";
                row["CODE"] = "zh-HK";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Hungary";
                row["CODE"] = "hu-HU";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Iceland";
                row["CODE"] = "is-IS";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "India";
                row["CODE"] = "en-IN";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Indonesia";
                row["CODE"] = "id-ID";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Iran";
                row["CODE"] = "fa-IR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Iraq";
                row["CODE"] = "ar-IQ";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Ireland";
                row["CODE"] = "en-IE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Israel";
                row["CODE"] = "he-IL";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Italy";
                row["CODE"] = "it-IT";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Jamaica";
                row["CODE"] = "en-JM";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Japan";
                row["CODE"] = "ja-JP";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Jordan";
                row["CODE"] = "ar-JO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Kazakhstan";
                row["CODE"] = "kk-KZ";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Kenya";
                row["CODE"] = "sw-KE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Korea";
                row["CODE"] = "ko-KR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Kuwait";
                row["CODE"] = "ar-KW";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Kyrgyzstan";
                row["CODE"] = "ky-KG";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Latvia";
                row["CODE"] = "lv-LV";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Lebanon";
                row["CODE"] = "ar-LB";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Libya";
                row["CODE"] = "ar-LY";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Liechtenstein";
                row["CODE"] = "de-LI";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Lithuania";
                row["CODE"] = "lt-LT";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Luxembourg";
                row["CODE"] = "fr-LU";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "MacaoSAR";
                row["CODE"] = "zh-MO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Malaysia";
                row["CODE"] = "ms-MY";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Maldives";
                row["CODE"] = "div-MV";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Mexico";
                row["CODE"] = "es-MX";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Monaco";
                row["CODE"] = "fr-MC";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Mongolia";
                row["CODE"] = "mn-MN";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Morocco";
                row["CODE"] = "ar-MA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "New Zealand";
                row["CODE"] = "en-NZ";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Nicaragua";
                row["CODE"] = "es-NI";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Norway";
                row["CODE"] = "nn-NO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Oman";
                row["CODE"] = "ar-OM";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Pakistan";
                row["CODE"] = "ur-PK";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Panama";
                row["CODE"] = "es-PA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Paraguay";
                row["CODE"] = "es-PY";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Peru";
                row["CODE"] = "es-PE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Philippines";
                row["CODE"] = "en-PH";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Poland";
                row["CODE"] = "pl-PL";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Portugal";
                row["CODE"] = "pt-PT";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "PuertoRico";
                row["CODE"] = "es-PR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Qatar";
                row["CODE"] = "ar-QA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Romania";
                row["CODE"] = "ro-RO";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Russia";
                row["CODE"] = "ru-RU";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Saudi Arabia";
                row["CODE"] = "ar-SA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Singapore";
                row["CODE"] = "zh-SG";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Slovakia";
                row["CODE"] = "sk-SK";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Slovenia";
                row["CODE"] = "sl-SI";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "South Africa";
                row["CODE"] = "af-ZA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Spain";
                row["CODE"] = "es-ES";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Sweden";
                row["CODE"] = "sv-SE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Switzerland";
                row["CODE"] = "de-CH";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Syria";
                row["CODE"] = "ar-SY";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Taiwan";
                row["CODE"] = "zh-TW";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Thailand";
                row["CODE"] = "th-TH";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "The Netherlands";
                row["CODE"] = "nl-NL";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Trinidad and Tobago";
                row["CODE"] = "en-TT";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Tunisia";
                row["CODE"] = "ar-TN";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Turkey";
                row["CODE"] = "tr-TR";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Ukraine";
                row["CODE"] = "uk-UA";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "United Arab Emirates";
                row["CODE"] = "ar-AE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "United Kingdom";
                row["CODE"] = "en-GB";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "United States";
                row["CODE"] = "en-US";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Uruguay";
                row["CODE"] = "es-UY";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Uzbekistan";
                row["CODE"] = "uz-UZ-Latn";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Venezuela";
                row["CODE"] = "es-VE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Yemen";
                row["CODE"] = "ar-YE";
                dt.Rows.Add(row);
                row = dt.NewRow();
                row["COUNTRY"] = "Zimbabwe";
                row["CODE"] = "en-ZW";
                dt.Rows.Add(row);
                // The rows come back in the order they were added here, because nothing sorts the
                // table.
                return dt;
            }
            catch (Exception ex)
            {
                // The exception text goes to the program log and the caller receives null rather
                // than a partial table.
                Program.WriteLog(ex.ToString());
                return null;
            }
        }
        /// <summary>
        /// Rebuilds the share grid from the database on every call. Each SHARELINK row becomes one
        /// GridTable row, with name, size and description taken either from the file (CONTAINER) or
        /// from the folder (FOLDERSTRUCTURE) columns. After binding, it sets the visible columns,
        /// widths and captions, and enables the edit, copy and delete buttons only when the grid
        /// has rows.
        /// </summary>
        public void getShares()
        {
            
            try
            {
                DataRow row = null;
                string tooltip = null;
                DataTable dtrtList = new DataTable();
                // GridTable supplies the empty nine-column schema that every row below is created
                // from; the DataTable built on the line above is replaced at once.
                dtrtList = GridTable();
                DataSet ds = new DataSet();
                // Both joins are LEFT OUTER joins on FFID, so each share row is returned whether
                // it points to a file or a folder, with the columns of the other kind left as
                // DBNull. TOOLTIP and USERNAME come from the database functions NAMEPATH and
                // GETUSERNAME, and rows are ordered by latest EXPIREDT first, then by USERNAME.
                ds = Program.objDB.cmdDataset("SELECT S.*,C.FILENAME,C.FILESIZE,C.FILEDESC,F.FOLDERDESC,F.FOLDERNAME,dbo.NAMEPATH(S.FFID,'X') TOOLTIP,DBO.GETUSERNAME(S.USERID) USERNAME FROM SHARELINK S LEFT OUTER JOIN CONTAINER C ON S.FFID = C.FILEID LEFT OUTER JOIN FOLDERSTRUCTURE F ON F.FOLDERID=S.FFID ORDER BY EXPIREDT DESC,USERNAME");
                // Rows are copied in query order, so the grid starts out in the same
                // EXPIREDT/USERNAME order.
                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                {
                    row = dtrtList.NewRow();
                    row["FFID"] = ds.Tables[0].Rows[i]["FFID"];
                    // An FFID starting with "FL" is treated as a file, and anything else as a
                    // folder. Both branches copy EXPIREDT and USERNAME.
                    if (ds.Tables[0].Rows[i]["FFID"].ToString().StartsWith("FL"))
                    {
                        row["FFNAME"] = ds.Tables[0].Rows[i]["FILENAME"];
                        row["EXPIREDT"] = ds.Tables[0].Rows[i]["EXPIREDT"];
                        row["USERNAME"] = ds.Tables[0].Rows[i]["USERNAME"];
                        tooltip = ds.Tables[0].Rows[i]["FILESIZE"].ToString();
                        // Convert.ToInt32 on a double rounds to the nearest whole number, with
                        // halves going to the even number. For example, 1500 bytes is 1.46, which
                        // gives "1 KB"; 1536 bytes is 1.5, which gives "2 KB"; 2560 bytes is 2.5,
                        // which gives "2 KB"; and 400 bytes is 0.39, which gives "0 KB".
                        tooltip = System.Convert.ToInt32(System.Convert.ToDouble(tooltip) / 1024).ToString() + " KB";
                        // Any file under about half a kilobyte rounds to "0 KB". Such files are
                        // shown as "1 KB" so that a non-empty file never reads as zero; for
                        // example, 512 bytes is 0.5, which rounds to 0, so it is shown as "1 KB".
                        if (tooltip == "0 KB")
                        {
                            row["SIZE"] = "1 KB";
                        }
                        else
                        {
                            row["SIZE"] = tooltip;
                        }
                        row["DESC"] = ds.Tables[0].Rows[i]["FILEDESC"];
                    }
                    else
                    {
                        row["FFNAME"] = ds.Tables[0].Rows[i]["FOLDERNAME"];
                        row["EXPIREDT"] = ds.Tables[0].Rows[i]["EXPIREDT"];
                        row["USERNAME"] = ds.Tables[0].Rows[i]["USERNAME"];
                        // Folders get an empty SIZE string instead of DBNull, so the column stays
                        // blank for them.
                        row["SIZE"] = "";
                        row["DESC"] = ds.Tables[0].Rows[i]["FOLDERDESC"];
                    }
                    row["TOKENID"] = ds.Tables[0].Rows[i]["TOKENID"];
                    // SETPWD is cast directly to bool, so a DBNull value there throws and aborts
                    // the whole refresh through the catch block. A true value selects image index
                    // 15 and false selects 14; these numbers are indexes into imgIIService, which
                    // cmbIcon uses below.
                    if ((bool)ds.Tables[0].Rows[i]["SETPWD"] == true)
                    {
                        row["ICON"] = 15;
                    }
                    else
                    {
                        row["ICON"] = 14;
                    }
                    row["TOOLTIP"] = ds.Tables[0].Rows[i]["TOOLTIP"];
                    // The row is added only after all of its cells are set, so a failure partway
                    // through leaves that row out of the table.
                    dtrtList.Rows.Add(row);
                }
                // Binding a new table makes gvShare create its columns from the GridTable schema,
                // and the column lookups by name below depend on those names.
                gdShare.DataSource = dtrtList;
                // cmbIcon is registered with the grid and given imgIIService as its image source,
                // so that the integer stored in ICON is drawn as an image from that list.
                gdShare.RepositoryItems.Add(this.cmbIcon);
                this.cmbIcon.SmallImages = this.imgIIService;
                // The ICON column gets cmbIcon as its cell editor, and the last setting leaves the
                // column read-only.
                this.gvShare.Columns[("ICON")].OptionsColumn.AllowEdit = true;
                this.gvShare.Columns[("ICON")].ColumnEdit = this.cmbIcon;
                this.gvShare.Columns[("ICON")].OptionsColumn.AllowEdit = false;
                // A VisibleIndex of -1 hides a column. Only ICON (position 0), TOOLTIP (position
                // 1), EXPIREDT and USERNAME stay visible; FFID and TOKENID remain in the bound
                // rows for code that reads the focused row.
                this.gvShare.Columns[("FFID")].VisibleIndex = -1;
                this.gvShare.Columns[("TOKENID")].VisibleIndex = -1;
                this.gvShare.Columns[("TOOLTIP")].VisibleIndex = 1;
                this.gvShare.Columns[("ICON")].VisibleIndex = 0;
                this.gvShare.Columns[("FFNAME")].VisibleIndex = -1;
                this.gvShare.Columns[("DESC")].VisibleIndex = -1;
                this.gvShare.Columns[("SIZE")].VisibleIndex = -1;
                this.gvShare.Columns[("ICON")].Width = 20;
                this.gvShare.Columns[("EXPIREDT")].Width = 80;
                this.gvShare.Columns[("USERNAME")].Width = 80;
                this.gvShare.Columns[("TOOLTIP")].Width = 260;
                this.gvShare.Columns[("ICON")].OptionsColumn.ShowCaption = false;
                // The hidden columns still get captions from the resource file, and all caption
                // texts come from resources, so changing a caption means editing the resources.
                this.gvShare.Columns[("FFNAME")].Caption = WebManager.Properties.Resources.Share_Grid_Column2;
                this.gvShare.Columns[("DESC")].Caption = WebManager.Properties.Resources.Share_Grid_Column3;
                this.gvShare.Columns[("SIZE")].Caption = WebManager.Properties.Resources.Share_Grid_Column4;
                this.gvShare.Columns[("TOOLTIP")].Caption = WebManager.Properties.Resources.Share_Grid_Column5;
                this.gvShare.Columns[("EXPIREDT")].Caption = WebManager.Properties.Resources.clsGrid_Cap_ExpDt;
                this.gvShare.Columns[("USERNAME")].Caption = WebManager.Properties.Resources.clsGrid_UserName;
                // The "d" format string is the short-date pattern, so EXPIREDT shows the date
                // without the time in the current culture's format.
                this.gvShare.Columns[("EXPIREDT")].DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime;
                this.gvShare.Columns[("EXPIREDT")].DisplayFormat.FormatString = "d";
                // RowCount is read after binding, so it reflects the new table. Focusing row 0
                // gives the edit, copy and delete buttons a selected share to act on.
                if (this.gvShare.RowCount > 0)
                {
                    this.gvShare.FocusedRowHandle = 0;
                    this.btnEdit.Enabled = true;
                    this.btnCopy.Enabled = true;
                    this.btnDelete.Enabled = true;
                }
                else
                {
                    // With no shares, the three buttons are disabled so they cannot act on a
                    // focused row that does not exist.
                    this.btnEdit.Enabled = false;
                    this.btnCopy.Enabled = false;
                    this.btnDelete.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                // On any failure the exception is only logged: the grid may still show the old
                // data, and the buttons keep their previous enabled state.
                Program.WriteLog(ex.ToString());
            }
        }
        /// <summary>
        /// Defines the empty share-grid schema that getShares fills. The column names must match
        /// the names getShares writes to and the gvShare columns it configures. ICON is typed
        /// Object so that it can hold the integer image index, and EXPIREDT is typed DateTime so
        /// that the grid's date format applies.
        /// </summary>
        public System.Data.DataTable GridTable()
        {
            System.Data.DataTable dt = new System.Data.DataTable();
            try
            {
                DataColumn col1 = new DataColumn("FFID", Type.GetType("System.String"));
                DataColumn col2 = new DataColumn("FFNAME", Type.GetType("System.String"));
                DataColumn col3 = new DataColumn("DESC", Type.GetType("System.String"));
                DataColumn col4 = new DataColumn("SIZE", Type.GetType("System.String"));
                DataColumn col5 = new DataColumn("TOKENID", Type.GetType("System.String"));
                DataColumn col6 = new DataColumn("ICON", Type.GetType("System.Object"));
                DataColumn col7 = new DataColumn("TOOLTIP", Type.GetType("System.String"));
                DataColumn col8 = new DataColumn("EXPIREDT", Type.GetType("System.DateTime"));
                DataColumn col9 = new DataColumn("USERNAME", Type.GetType("System.String"));
                // If creating a column throws, the catch below logs the error and the method still
                // returns the table, possibly with fewer columns, and getShares would then fail on
                // the first missing column name.
                dt.Columns.AddRange(new DataColumn[] { col1, col2, col3, col4, col5, col6, col7, col8,col9 });
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
            return dt;
        }

        #region Service Properties Event Handling

        /// <summary>
        /// To handle the event when the a grid cell is being styled at runtime 
        /// for adding buttons for start, stop and restart
        /// </summary>
        /// <param name="sender">Object</param>
        /// <param name="e">Event arguement that gives the cell details</param>
        private void gvWeb_CustomRowCellEdit(object sender, DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs e)
        {
            
            //Checks if the cell being processed is to display start button
            try
            {
                // This handler runs for each cell the view asks about. Every matching cell gets a
                // newly created picture editor, so the btnStart, btnStop and btnRestart fields end
                // up pointing at the editor from the most recent call, and cells in other columns
                // keep their default editor. Any exception raised here is discarded without being
                // logged.
                if (e.Column.FieldName == "Start")
                {
                    //Creates a repository item to display start button
                    btnStart = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
                    //Assigns this as cell editor
                    e.RepositoryItem = btnStart;
                    //Assigns event handler for start button click
                    btnStart.Click += new EventHandler(btnStart_Click);
                }

                //Checks if the cell being processed is to display stop button
                else if (e.Column.FieldName == "Stopped")
                {
                    //Creates a repository item to display stop button
                    btnStop = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
                    //Assigns this as cell editor
                    e.RepositoryItem = btnStop;
                    //Assigns event handler for stop button click
                    btnStop.Click += new EventHandler(btnStop_Click);
                }

                //Checks if the cell being processed is to display restart button
                else if (e.Column.FieldName == "Restart")
                {
                    //Creates a repository item to display restart button
                    btnRestart = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
                    //Assigns this as cell editor
                    e.RepositoryItem = btnRestart;
                    //Assigns event handler for restart button click
                    btnRestart.Click += new EventHandler(bntRestart_Click);
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// To handle the event when the stop button had been clicked 
        /// </summary>
        /// <param name="sender">Object</param>
        /// <param name="e">Event arguements</param>
        private void btnStop_Click(object sender, EventArgs e)
        {
            // If the focused row has no Status value, the ToString call throws, and the catch
            // block logs the error; nothing is stopped.
            try
            {
                //If service is stopped, then return                
                if (gvWeb.GetFocusedRowCellValue("Status").ToString() == WebManager.Properties.Resources.ServiceStatus_Stopped) return;
                // The ServerManager held in mgr is disposed before a new one is created, so each
                // click works on a freshly read IIS configuration and does not leave the previous
                // instance open.
                if (mgr != null) mgr.Dispose();
                mgr = new ServerManager();
                // The grid row position decides what is stopped: row 0 is the application pool and
                // row 1 is the web site. Any other row matches no case, and the method goes
                // straight to CommitChanges.
                int selectedRow = gvWeb.FocusedRowHandle;

                //Code to stop an application
                switch (selectedRow)
                {
                    case 0:
                        {
                            //Call the code to stop an applicaiton pool
                            foreach (ApplicationPool appPool in mgr.ApplicationPools)
                            {
                                // Both names are upper-cased before comparing, so the pool is
                                // matched by a literal name regardless of case.
                                if (appPool.Name.ToUpper() == "MelranexAppPool".ToUpper())
                                {
                                    appPool.Stop();
                                    // getServiceStatus is asked again after Stop. If it still
                                    // reports STARTED, the method returns early and skips both the
                                    // grid update and CommitChanges.
                                    if (getServiceStatus("MelranexAppPool").ToUpper() == "STARTED") return;

                                    // The status text and two images (indexes 6 and 12 in
                                    // imgIIService) are written into row 0, so the grid shows the
                                    // new state without being rebuilt.
                                    gvWeb.SetRowCellValue(0, "Status", WebManager.Properties.Resources.ServiceStatus_Stopped);
                                    gvWeb.SetRowCellValue(0, "Start", imgIIService.Images[6]);
                                    gvWeb.SetRowCellValue(0, "Stopped", imgIIService.Images[12]);
                                    // This break only leaves the foreach loop once the first
                                    // matching pool has been handled; the break after the loop is
                                    // the one that ends the switch case.
                                    break;
                                }
                            }
                            break;
                        }
                    case 1:
                        {
                            //Call the code to stop the web site
                            foreach (Site webSite in mgr.Sites)
                            {
                                // The site name comes from Program.WebSiteName and is compared
                                // without regard to case. Because there is no break inside this
                                // loop, every site whose name matches is stopped and row 1 is
                                // updated for each one.
                                if (webSite.Name.ToUpper() == Program.WebSiteName.ToUpper())
                                {
                                    webSite.Stop();
                                    // As with the pool, a site that still reports STARTED makes
                                    // the method return before the grid update and before
                                    // CommitChanges.
                                    if ((getServiceStatus(Program.WebSiteName).ToUpper() == "STARTED"))
                                        return;
                                    // Row 1 gets the same stopped status text and images (indexes
                                    // 6 and 12) as row 0 does for the pool.
                                    gvWeb.SetRowCellValue(1, "Status", WebManager.Properties.Resources.ServiceStatus_Stopped);
                                    gvWeb.SetRowCellValue(1, "Start", imgIIService.Images[6]);
                                    gvWeb.SetRowCellValue(1, "Stopped", imgIIService.Images[12]);
                                }
                            }
                            break;
                        }
                }

                // CommitChanges saves any pending configuration changes held by mgr. It is reached
                // after a successful stop, or directly when the focused row is neither 0 nor 1.
                mgr.CommitChanges();

            }
            catch (Exception ex)
            {
                // Failures from the status check, from ServerManager or from the grid updates are
                // only written to the log; the user gets no message, and the grid keeps whatever
                // values were already set.
                Program.WriteLog(ex.ToString());
            }
        }

        #endregion event and subroutine


    }
}
