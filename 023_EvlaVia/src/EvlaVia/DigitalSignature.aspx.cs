/*
 * Keeps a per-session list of files for the signing page. The first request with an FID value
 * seeds Session["DSSIGNFILES"] with a one-row FileName/ID table and switches the grid to batch
 * editing. Later postbacks whose event argument carries the "AddFile" marker append
 * comma-separated names to that table and rebind the list box. ASPxListBox1_Init binds from the
 * same session table on every request, and control Init runs before Page_Load, so Page_Load has to
 * rebind after appending for the new names to show in that response.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using System.Data;
using System.Security.Cryptography;
using System.IO;

using DBOperation;


namespace EvlaVia
{
    public partial class DigitalSignature : System.Web.UI.Page
    {
        // Instantiate Database related objects
        clsSQLDBOperation objDB;


        /// <summary>
        /// Event argument of the current postback with the marker removed; a page instance is built
        /// per request, so the value lasts only for one Page_Load.
        /// </summary>
        string FFNewID;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Check if user is valid
                Common.CheckUserLogin();

                if (!IsPostBack == true)
                {
                    // Open db connection
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    if (Request["FID"] != null)
                    {
                        Classes.clsFileStream objFileStream = new Classes.clsFileStream(Request["FID"].ToString());
                        MemoryStream ms = objFileStream.FileMemoryStream; 
                        
                        ASPxGridView1.SettingsEditing.Mode = DevExpress.Web.GridViewEditingMode.Batch;

                        //create a datatable to display in listbox , currently only one file will be available
                        DataTable dt1 = new DataTable("FileList");
                        dt1.Columns.Add("FileName");
                        dt1.Columns.Add("ID");

                        DataRow dr = dt1.NewRow();

                        dr["FileName"] = "test";
                        dr["ID"] = Request["FID"].ToString();
                        dt1.Rows.Add(dr);

                        // Kept in session so later postbacks and ASPxListBox1_Init can read and
                        // extend it; this row's ID is the raw FID value.
                        Session["DSSIGNFILES"] = dt1;
                    }
                }
                else
                {
                    if ((Request[postEventArgumentID].Contains("AddFile")))
                    {
                        // Reading file(s) from Doc Folder
                        FFNewID = Request[postEventArgumentID].Replace("AddFile", "");
                        // Example: "AddFileabc_1.pdf,def.pdf," becomes "abc_1.pdf,def.pdf," after
                        // Replace, which removes every occurrence of the marker and not only a
                        // leading one. It then splits into "abc_1.pdf", "def.pdf" and a trailing
                        // empty entry that the blank check below drops.
                        string[] arrFFNewID = FFNewID.Split(',');

                        DataTable dtr;
                        dtr = (DataTable)Session["DSSIGNFILES"];
                        // The session entry may have expired or never been seeded, so an empty
                        // table with the same two columns is built.
                        if (dtr == null)
                        {
                            dtr = new DataTable("FileList");
                            dtr.Columns.Add("FileName");
                            dtr.Columns.Add("ID");
                        }
                        foreach (String s in arrFFNewID)
                        {
                            // Bug Fixed in case only one file then ',' method replaced file name 
                            // with blank like abc_1.pdf containt _1.pdf browser working on ',' method
                            if (s.Trim() != string.Empty)
                            {
                                DataRow drr = dtr.NewRow();
                                drr["FileName"] = s;
                                // Added entries use the name as both display text and key, unlike
                                // the seeded row, whose ID is the FID.
                                drr["ID"] = s;
                                dtr.Rows.Add(drr);
                            }
                        }
                        Session["DSSIGNFILES"] = dtr;
                        ASPxListBox1.DataSource = dtr;
                        ASPxListBox1.ValueField = "ID";
                        ASPxListBox1.TextField = "FileName";
                        ASPxListBox1.Caption = "Files";
                        ASPxListBox1.DataBind();
                    }

                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {

                // objDB is created only on the first request, so nothing is closed here on
                // postbacks.
                if (objDB != null)
                {
                    objDB.closeConnection(); objDB.Dispose();
                }
            }


        }
        protected void ASPxListBox1_Init(object sender, EventArgs e)
        {
            try
            {
                DataTable dt1 = (DataTable)Session["DSSIGNFILES"];

                // Runs before Page_Load, so on a postback it first shows the list as stored at the
                // end of the previous request.
                ASPxListBox1.DataSource = dt1;
                ASPxListBox1.ValueField = "ID";
                ASPxListBox1.TextField = "FileName";
                ASPxListBox1.Caption = "Files";
                ASPxListBox1.DataBind();

            }
            catch (Exception)
            {
            }
        }


    }
}
