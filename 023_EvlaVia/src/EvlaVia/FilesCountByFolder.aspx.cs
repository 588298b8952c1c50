/*
 * Shows a folder tree rooted at the folder given by the ID request value, with file counts and
 * readable sizes per folder. BindTreeList loads rows from GET_FILESCOUNT_BYFOLDER, drops rows the
 * user may not list and adds display and icon columns. It then binds the tree with FOLDERID as key
 * and FOLDERHEADER as parent. The prepared table is kept in session twice: "orgData" as an
 * untouched copy and "dtTree" as the working table. Page_Init rebinds from dtTree on callbacks,
 * and the ORGSIZE## callback resets it from orgData.
 */
using System;
using System.Data;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using DevExpress.Web.ASPxTreeList;
using System.IO;
using JalraVex;
using DevExpress.Data;
namespace EvlaVia
{
    public partial class FilesCountByFolder : System.Web.UI.Page
    {
        #region FIELDS

        private DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Folder ID from the request, set in Page_Load on every request before BindTreeList reads
        /// it.
        /// </summary>
        string FFID;
        /// <summary>
        /// First result table after security filtering; AddColumn and the session entries work on
        /// this table.
        /// </summary>
        DataTable dtTree;
        #endregion

        #region FUNCTIONS
        private void BindTreeList()
        {
            ArrayList parameterNameArray = null;
            ArrayList parameterValueArray = null;
            try
            {
                // Opens its own connection for this load, closed in the finally whether or not
                // binding succeeds.
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                parameterNameArray = new ArrayList();
                parameterNameArray.Add("FID");
                parameterValueArray = new ArrayList();
                parameterValueArray.Add(FFID);
                DataSet dsDocs = new DataSet();
                dsDocs = objDB.storeProcedureDataset("GET_FILESCOUNT_BYFOLDER", parameterNameArray, parameterValueArray);
                // Filtering runs before AddColumn, so sizes and icons are prepared only for rows
                // the user may list.
                SecurityFilter(ref dsDocs);
                dtTree = dsDocs.Tables[0];
                AddColumn();
                // orgData gets a copy, so later edits to the working dtTree do not reach it.
                Session["orgData"] = dtTree.Copy();
                Session["dtTree"] = dtTree;
                trvCount.DataSource = dtTree;
                trvCount.KeyFieldName = "FOLDERID"; //Should be Primary key field Name
                trvCount.ParentFieldName = "FOLDERHEADER";//Foreign key field Name
                trvCount.DataBind();

                CustomizeTree();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                    objDB.closeConnection();
            }
        }
         /// <summary>
         /// SECURITYID values already granted LIST during this request, so Common.FileFolderRight
         /// runs once per granted ID; denied IDs are not stored and are checked again for each row
         /// that carries them.
         /// </summary>
         private System.Collections.ArrayList arrSecurity = new System.Collections.ArrayList();
         private void SecurityFilter(ref DataSet dsDocs)
         {
             int iCount = dsDocs.Tables[0].Rows.Count;
             try
             {
                 for (int i = iCount - 1; i >= 0; i--)
                 {
                     // Rows owned by the current user, and rows whose SECURITYID is already
                     // granted, are kept without a rights check.
                     if (clsAppSetting.ApplicationSetting.UserID.ToString() != dsDocs.Tables[0].Rows[i]["OWNERID"].ToString() && arrSecurity.Contains(dsDocs.Tables[0].Rows[i]["SECURITYID"]) == false)
                     {
                         DataRow[] drrole = null;

                         // Table 1 of the result holds role rows keyed by SECURITYID; the ones
                         // matching this row go to FileFolderRight together with the LIST right.
                         drrole = dsDocs.Tables[1].Select("SECURITYID='" + dsDocs.Tables[0].Rows[i]["SECURITYID"]?.ToString() + "'");
                         if (Common.FileFolderRight(dsDocs.Tables[0].Rows[i]["SECURITYID"].ToString(), dsDocs.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, drrole) == true)
                         {
                             arrSecurity.Add(dsDocs.Tables[0].Rows[i]["SECURITYID"]);
                         }
                         else
                         {
                             dsDocs.Tables[0].Rows[i].Delete();
                         }
                     }
                 }
                 // Commits the row deletions so the filtered rows are removed before the table is
                 // bound.
                 dsDocs.AcceptChanges();
             }
             catch (Exception ex)
             {
                 Common.Error_Display(ex);
             }
         }

        private void CustomizeTree()
        {
            try
            {
                // Expands the top folder under the root; an empty tree throws here and the error
                // is reported instead of failing the load.
                trvCount.RootNode.ChildNodes[0].Expanded = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        private void AddColumn()
        {
            try
            {
                // Columns are added only when absent, so running this again on a table that
                // already has them does not throw.
                DataColumn sameValue = new System.Data.DataColumn("NAME_ORG", System.Type.GetType(("System.String")));
                DataColumn displaysize = new System.Data.DataColumn("DISPLAYSIZE", System.Type.GetType(("System.String")));
                DataColumn iconphath = new System.Data.DataColumn("ICONPATH", System.Type.GetType(("System.String")));
                if (!dtTree.Columns.Contains("NAME_ORG"))
                {
                    dtTree.Columns.Add(sameValue);
                }
                if (!dtTree.Columns.Contains("DISPLAYSIZE"))
                {
                    dtTree.Columns.Add(displaysize);
                }
                if (!dtTree.Columns.Contains("ICONPATH"))
                {
                    dtTree.Columns.Add(iconphath);
                }
               
                foreach (DataRow row in dtTree.Rows)
                {
                    row["NAME_ORG"] = row["NAME"].ToString();
                    // Thresholds are powers of 1024 with strict >, so exactly 1024 bytes shows
                    // "1024 Bytes" while 1536 becomes 1536/1024 = 1.5, shown as "1.5 KB ".
                    if (Convert.ToDouble(row["SIZE"]) > 1024 * 1024 * 1024)
                    {
                        row["DISPLAYSIZE"] = string.Format("{0}", (Math.Round(Convert.ToDouble(row["SIZE"]) / (1024 * 1024 * 1024), 2))) + " GB ";
                    }
                    else if (Convert.ToDouble(row["SIZE"]) > 1024 * 1024)
                    {
                        row["DISPLAYSIZE"] = string.Format("{0}", (Math.Round(Convert.ToDouble(row["SIZE"]) / (1024 * 1024), 2))) + " MB ";
                    }
                    else if (Convert.ToDouble(row["SIZE"]) > 1024)
                    {
                        row["DISPLAYSIZE"] = string.Format("{0}", (Math.Round(Convert.ToDouble(row["SIZE"]) / 1024, 2))) + " KB ";
                    }
                    else
                    {
                        row["DISPLAYSIZE"] = string.Format("{0}", row["SIZE"]) + " Bytes";
                    }


                    // Icons are cached as PNG files named after the ICON id under images/Folder; a
                    // missing file is written from the ICON blob in ICONMASTER.
                    if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + row["ICON"].ToString() + ".png")))
                    {
                        row["ICONPATH"] = "images/Folder/" + row["ICON"].ToString() + ".png";
                    }
                    else
                    {
                        try
                        {
                            // Each missing icon opens and closes its own connection on the objDB
                            // field.
                            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();

                            byte[] sDocument = (byte[])objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + Convert.ToInt32(row["ICON"]), false);
                            if (sDocument == null || sDocument.Length == 0)
                                throw new IOException("Icon data not found.");
                            // FileMode.Create truncates any existing file of that name before the
                            // blob is written.
                            using (FileStream fs = new FileStream(HttpContext.Current.Server.MapPath("images\\Folder\\" + row["ICON"].ToString() + ".png"), FileMode.Create))
                            {
                                fs.Seek(0, SeekOrigin.Begin);
                                fs.Write(sDocument, 0, sDocument.Length);
                                fs.Close();
                            }
                            row["ICONPATH"] = "images/Folder/" + row["ICON"].ToString() + ".png";
                        }
                        catch (Exception)
                        {
                            // An empty blob, a non-numeric ICON value or a failed write all fall
                            // back to images/Folder/1.png.
                            row["ICONPATH"] = "images/Folder/1.png";
                        }
                        finally
                        {
                            if (objDB != null)
                                objDB.closeConnection();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Recursively sums COUNT and SIZE over the node and its whole subtree and returns them as
        /// [count, size]. Leaf children add their own values and inner children add their rolled-up
        /// totals. COUNT is overwritten with the total and DISPLAYSIZE with the formatted size,
        /// while SIZE is left as is. Example: a node with COUNT 2 and SIZE 0, with leaves (3, 1024)
        /// and (1, 2048), gets COUNT 6 and DISPLAYSIZE "3 KB ".
        /// </summary>
        private float[] countChildren(ref TreeListNode node)
        {
            float[] fArray = new float[2];
            try
            {
                fArray[0] = 0;
                fArray[1] = 0;
                foreach (TreeListNode nodeInner in node.ChildNodes)
                {
                    TreeListNode nodeobj = nodeInner;
                    if (nodeInner.HasChildren == true)
                    {
                        float[] inner = countChildren(ref nodeobj);
                        fArray[0] += inner[0];
                        fArray[1] += inner[1];
                    }
                    else
                    {
                        fArray[0] += Convert.ToInt64(nodeInner.GetValue("COUNT").ToString());
                        fArray[1] += Convert.ToInt64(nodeInner.GetValue("SIZE"));
                    }
                }
                fArray[0] += Convert.ToInt64(node.GetValue("COUNT").ToString());
                fArray[1] += Convert.ToInt64(node.GetValue("SIZE"));
                node.SetValue("COUNT", fArray[0]);
                if (fArray[1] > 1024 * 1024 * 1024)
                {
                    node.SetValue("DISPLAYSIZE", string.Format("{0} {1} ", Convert.ToString(Math.Round(Convert.ToDecimal(fArray[1] / (1024 * 1024 * 1024)), 2)), "GB"));
                }
                else if (fArray[1] > 1024 * 1024)
                {
                    node.SetValue("DISPLAYSIZE", string.Format("{0} {1} ", Convert.ToString(Math.Round(Convert.ToDecimal(fArray[1] / (1024 * 1024)), 2)), "MB"));
                }
                else if (fArray[1] > 1024)
                {
                    node.SetValue("DISPLAYSIZE", string.Format("{0} {1} ", Convert.ToString(Math.Round(Convert.ToDecimal(fArray[1] / (1024)), 2)), "KB"));
                }
                else
                {
                    node.SetValue("DISPLAYSIZE", fArray[1]);
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return fArray;

        }
        #endregion

        #region EVENTS

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                // Read on every request, postbacks included; a missing ID makes Trim throw and the
                // catch reports it.
                FFID = Request["ID"].Trim();
                if (IsPostBack == false)
                {
                    BindTreeList();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// On callbacks, rebinding from Session["dtTree"] during Init gives the tree its nodes
        /// before the callback and sort handlers run.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            if (IsCallback == true)
            {
                // To call back to bind node based on  filter
                if (Session["dtTree"] != null)
                {
                    trvCount.DataSource = Session["dtTree"] as DataTable;
                    trvCount.KeyFieldName = "FOLDERID"; 
                    trvCount.ParentFieldName = "FOLDERHEADER";
                    trvCount.DataBind();
                }
            }
        }

        protected void UpdatePanel1_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, page: this);
        }

        protected void trvCount_CustomCallback(object sender, TreeListCustomCallbackEventArgs e)
        {
            try
            {
                if (e.Argument.StartsWith("SIZE##"))
                {
                }
                // To reset filteration
                else if (e.Argument.StartsWith("ORGSIZE##"))
                {
                    // Replaces the working table with a fresh copy of orgData, so later changes to
                    // dtTree never reach the saved original.
                    Session["dtTree"] = ((DataTable)Session["orgData"]).Copy();
                    trvCount.DataSource = Session["dtTree"] as DataTable;
                    trvCount.KeyFieldName = "FOLDERID"; //Should be Primary key field Name
                    trvCount.ParentFieldName = "FOLDERHEADER";//Foreign key field Name
                    trvCount.DataBind();
                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        protected void trvCount_CustomNodeSort(object sender, TreeListCustomNodeSortEventArgs e)
        {
            try
            {
                // DISPLAYSIZE holds text such as "1.5 KB ", which would misorder as strings, so
                // nodes are compared by their numeric SIZE instead; other columns keep the default
                // sort.
                if (e.Column.FieldName == "DISPLAYSIZE")
                {
                    long value1 = Convert.ToInt64(e.Node1.GetValue("SIZE"));
                    long value2 = Convert.ToInt64(e.Node2.GetValue("SIZE"));
                    e.Result = value1.CompareTo(value2);
                    e.Handled = true;
                }
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
