/*
 * Lets the user pick an icon of the type named by the MODE query value. On the first request it
 * reads the matching ICONMASTER rows and adds an IMAGEURL column. For each row it uses
 * images/Folder/<ICONID>.png if that file exists, else it writes the ICON bytes from the database
 * to that file. When that fails, a default image is used: 2.png for MODE "D" and 1.png otherwise.
 * Clicking an icon's image button calls parent.AssignIcon in the enclosing page with the button's
 * AlternateText and the MODE.
 */
using DevExpress.Web;
using System;
using System.Configuration;
using System.Data;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using JalraVex;
using System.Globalization;
using System.Threading;


namespace EvlaVia
{
    public partial class iconlist : System.Web.UI.Page
    {

        protected override void InitializeCulture()
        {
            // false ignores the server account's regional overrides and uses the LNCulture
            // culture's stock formats.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);


                if (!IsPostBack)
                {
                    DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    System.Data.DataTable dtIcon = new DataTable();
                    try
                    {
                    // Quotes in MODE are doubled so the value stays inside the SQL string literal.
                    // A missing MODE becomes an empty string, so only rows with an empty ICONTYPE
                    // match.
                    dtIcon = objDB.cmdDataTable("SELECT * FROM ICONMASTER WHERE ICONTYPE=" +"'"  + (Request["MODE"] ?? "").Replace("'", "''") + "'");
                    dtIcon.Columns.Add("IMAGEURL");
                    for (int i = 0; i <= dtIcon.Rows.Count - 1; i++)
                    {
                        DataRow dr = dtIcon.Rows[i];
                        if (Request["MODE"] == "D")
                        {
                            // A PNG already on disk is reused, so the database is only read for
                            // icons not yet written out.
                            if (File.Exists(Server.MapPath("images\\Folder\\" + dtIcon.Rows[i]["ICONID"].ToString() + ".png")))
                            {
                                dr["IMAGEURL"] = "images/folder/" + dtIcon.Rows[i]["ICONID"].ToString() + ".png";
                            }
                            else
                            {
                                try
                                {
                                    // Any failure to read, cast or write the icon falls to the
                                    // catch, which sets the default image instead.
                                    byte[] _ICON = (byte[])objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + dtIcon.Rows[i]["ICONID"] ?.ToString(), false);
                                    // FileMode.Create overwrites any existing file of that name.
                                    using (FileStream oFS = new FileStream(Server.MapPath("images\\Folder\\" + dtIcon.Rows[i]["ICONID"].ToString() + ".png"), FileMode.Create))
                                    {
                                        oFS.Seek(0, System.IO.SeekOrigin.Begin);
                                        oFS.Write(_ICON, 0, _ICON.Length);
                                        oFS.Close();
                                    }
                                    dr["IMAGEURL"] = "images/folder/" + dtIcon.Rows[i]["ICONID"].ToString() + ".png";
                                }
                                catch (Exception E1)
                                {
                                    dr["IMAGEURL"] = "images/folder/2.png";
                                }
                            }
                        }
                        else
                        {
                            // Same steps as the "D" branch; only the default image differs.
                            if (File.Exists(Server.MapPath("images\\Folder\\" + dtIcon.Rows[i]["ICONID"].ToString() + ".png")))
                            {
                                dr["IMAGEURL"] = "images/folder/" + dtIcon.Rows[i]["ICONID"].ToString() + ".png";
                            }
                            else
                            {
                                try
                                {
                                    byte[] _ICON = (byte[])objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + dtIcon.Rows[i]["ICONID"] ?.ToString(), false);
                                    using (FileStream oFS = new FileStream(Server.MapPath("images\\Folder\\" + dtIcon.Rows[i]["ICONID"].ToString() + ".png"), FileMode.Create))
                                    {
                                        oFS.Seek(0, System.IO.SeekOrigin.Begin);
                                        oFS.Write(_ICON, 0, _ICON.Length);
                                        oFS.Close();
                                    }
                                    dr["IMAGEURL"] = "images/folder/" + dtIcon.Rows[i]["ICONID"].ToString() + ".png";
                                }
                                catch (Exception E1)
                                {
                                    dr["IMAGEURL"] = "images/folder/1.png";
                                }
                            }

                        }
                    }
                    }
                    finally
                    {
                        // The connection is closed even when the query or the loop throws; icons
                        // written before a failure stay on disk.
                        objDB.closeConnection();
                    }

                    ASPxDataView1.DataSource = dtIcon;
                    ASPxDataView1.DataBind();

                    return;
                }

            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }

        }

        protected void ImageButton1_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            // AlternateText goes in unquoted, so the button's text arrives as a literal in the
            // call, e.g. 5 with MODE "D" gives parent.AssignIcon(5,'D'). MODE is encoded for
            // JavaScript so it stays inside its quotes.
            System.Web.UI.ScriptManager.RegisterClientScriptBlock(ASPxDataView1, this.GetType(), "",
                "parent.AssignIcon(" + ((ImageButton)sender).AlternateText + ",'" + HttpUtility.JavaScriptStringEncode(Request["MODE"] ?? "") + "');", true);
        }
    }
}
