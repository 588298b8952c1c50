/*
 * Web methods on the Main page store, apply and remove signatures. SaveSignaturetoDB turns a
 * ♠-separated field string and four data-URL images into two ADDSIGNATURE stored-procedure calls,
 * one for the signature and one for the initials, and returns both new IDs.
 * CheckRightsUndo_SignDoc and UndoCheckOutFile_SignDoc check and then undo a file's checkout, and
 * on success clear the sign request's temporary rows. ExecuteSignature parses '|'-separated
 * placement records with their images and passes them to sign_document. removesign strips every
 * signature from a PDF on disk. Most methods map the user ID "000000" to
 * clsAppSetting.ApplicationSetting.UserID.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Services;
using DevExpress.Web;
using System.IO;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Net.Mail;
using System.Data.OleDb;
using System.Web.Configuration;
using EvlaVia.Classes;
using System.Linq;
using System.ServiceModel;
using System.Collections;
using DevExpress.Web.ASPxSpreadsheet;
using DevExpress.XtraReports.UI;
using System.Xml.Serialization;
using System.IO.Compression;
using ICSharpCode.SharpZipLib.Zip;
using Newtonsoft.Json;
using System.Drawing.Drawing2D;
using System.Dynamic;
using Svg;
using System.Collections.Concurrent;
using System.Globalization;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices.ComTypes;
using DevExpress.XtraRichEdit.Model;
using JalraVex;
using PDFSignDll;



namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        #region Method to Save Signature
        [WebMethod]
        public static string SaveSignaturetoDB(Object strparam, Object images)
        {
            // The default result when no ID comes back. The first part holds the signature's
            // SIGNID and the second part holds the initials' SIGNID, joined by ♠.
            string ret = "-1♠-1";
            // Field layout by index: 0 name and signature text, 1 company, 2 designation, 3 email,
            // 4 image-or-text flag, 5 and 6 font parts, 7 signature SIGNID, 8 initials text, 9
            // initials SIGNID. The last element is the user.
            string[] param = strparam.ToString().Split('♠');
            string user = param[param.Length - 1];
            // A value other than "000000" is resolved to the request's sender. If that lookup
            // gives an empty string, the method returns "-1♠-1" before any image is decoded or any
            // database work is done.
            if (user != "000000")
                user = EvlaVia.Classes.clsSignRequest.SenderOf(user);   // a sign request's token (clsSignRequest's outside signer): the request's sender
            if (user == "")
                return ret;
            // Image order: 0 signature image, 1 initials image, 2 final signature PNG, 3 final
            // initials PNG. Each is a base64 data URL.
            Object[] arr = images.ToString().Split('♠');
            byte[] p;
            // A PNG is stored as sent. A JPEG is re-encoded below, so IMAGEFILE only ever holds
            // PNG bytes. Any other format leaves p null, which is stored as DBNull with size 0.
            if (arr[0].ToString().Contains("png;"))
                p = Convert.FromBase64String(arr[0].ToString().Replace("data:image/png;base64,", ""));
            else if (arr[0].ToString().Contains("jpeg;"))
            {
                MemoryStream imagestreamd = new MemoryStream(Convert.FromBase64String(arr[0].ToString().Replace("data:image/jpeg;base64,", "")));
                imagestreamd.Position = 0;
                // Image.FromStream needs the source stream open until the image is saved, so
                // imagestreamd is closed only after the using block.
                using (System.Drawing.Image returnImaged = System.Drawing.Image.FromStream(imagestreamd))
                using (MemoryStream pngstream = new MemoryStream())
                {
                    returnImaged.Save(pngstream, System.Drawing.Imaging.ImageFormat.Png);
                    p = pngstream.ToArray();
                }
                imagestreamd.Close();
                imagestreamd = null;
            }
            else
                p = null;
            byte[] ip;
            // The initials image takes the same PNG, JPEG or null path as the signature image
            // above.
            if (arr[1].ToString().Contains("png;"))
                ip = Convert.FromBase64String(arr[1].ToString().Replace("data:image/png;base64,", ""));
            else if (arr[1].ToString().Contains("jpeg;"))
            {
                MemoryStream imagestreamd = new MemoryStream(Convert.FromBase64String(arr[1].ToString().Replace("data:image/jpeg;base64,", "")));
                imagestreamd.Position = 0;
                using (System.Drawing.Image returnImaged = System.Drawing.Image.FromStream(imagestreamd))
                using (MemoryStream pngstream = new MemoryStream())
                {
                    returnImaged.Save(pngstream, System.Drawing.Imaging.ImageFormat.Png);
                    ip = pngstream.ToArray();
                }
                imagestreamd.Close();
                imagestreamd = null;
            }
            else
                ip = null;
            // The final images are always treated as PNG data URLs. Any other prefix stays in the
            // string and makes FromBase64String throw before the connection is created.
            byte[] final = Convert.FromBase64String(arr[2].ToString().Replace("data:image/png;base64,", ""));
            byte[] ifinal = Convert.FromBase64String(arr[3].ToString().Replace("data:image/png;base64,", ""));
            int imageArray;
            // The try/finally closes and disposes the connection even when a stored-procedure call
            // throws. There is no catch, so any exception reaches the caller.
            DBOperation.clsSQLDBOperation aDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
            aDB.OpenConnection();
            // These parallel lists are matched by position. Each parameter adds one entry to name,
            // value, type, size and direction, so the order of Add calls must stay aligned across
            // all five lists.
            ArrayList param_name = new ArrayList();
            ArrayList param_value = new ArrayList();
            ArrayList param_type = new ArrayList();
            ArrayList param_size = new ArrayList();
            ArrayList param_direction = new ArrayList();
            ArrayList ret_value = new ArrayList();
            param_name.Add("USERID");
            // The literal "000000" is replaced by the signed-in user's ID. Any other value is the
            // sender ID resolved above.
            if(user == "000000")
                param_value.Add(clsAppSetting.ApplicationSetting.UserID);
            else
                param_value.Add(user);
            param_type.Add(System.Data.SqlDbType.Char);
            param_size.Add(6);
            // Direction 1 is ParameterDirection.Input's numeric value. Direction 3, used for
            // SIGNID, is InputOutput.
            param_direction.Add(1);
            param_name.Add("SIGNNAME");
            param_value.Add("WEB_SIGNATURE");
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_direction.Add(1);
            param_size.Add(50);
            param_name.Add("IMAGE_OR_TEXT");
            // Only the exact string "0" gives false. Any other value, including an empty string,
            // gives true.
            if (param[4] == "0") param_value.Add(false); else param_value.Add(true);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("TIMESTAMP");
            param_value.Add(false);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("TIMESTAMP_FORMAT");
            param_value.Add("");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(30);
            param_name.Add("IMAGEFILE");
            param_value.Add(p != null ? (object)p : DBNull.Value);
            param_size.Add(p == null ? 0 : p.Length);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.VarBinary);
            param_name.Add("SIGN_TEXT");
            // Empty text is sent as "" with size 1. Otherwise the size is the trimmed length, so "
            // Ann " is sent as "Ann" with size 3.
            if (param[0] == "") { param_value.Add(""); param_size.Add(1); } else { param_value.Add(param[0].Trim()); param_size.Add(param[0].Trim().Length); }
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_name.Add("FONT");
            // Both font parts are stored in one column, rejoined with ♠. For example, "Arial" and
            // "12" become "Arial♠12" with size 8.
            param_value.Add(param[5] + "♠" + param[6]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add((param[5] + "♠" + param[6]).Length);
            param_name.Add("USEDFOR");
            param_value.Add("WEB_SIGN");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            // The size 8 matches the length of "WEB_SIGN". The initials call uses 11 for
            // "WEB_INITIAL".
            param_size.Add(8);
            param_name.Add("DESIGNATION");
            param_value.Add(param[2].Trim());
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[2].Trim().Length);
            param_name.Add("SIGN_VISIBLE");
            param_value.Add(true);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("COMPANYNAME");
            param_value.Add(param[1]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[1].Trim().Length);
            param_name.Add("CUSTOMTEXT");
            param_value.Add("");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(0);
            param_name.Add("NAME");
            param_value.Add(param[0]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[0].Length);
            param_name.Add("CONTACTINFO");
            param_value.Add("");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(0);
            param_name.Add("SIGNID");
            // SIGNID is sent as InputOutput, so param[7] seeds the value and the procedure's
            // output comes back in ret_value.
            param_value.Add(param[7]);
            param_direction.Add(3);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(10);
            param_name.Add("DEFAULTSIGN");
            param_value.Add(false);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("EMAILID");
            param_value.Add(param[3]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[3].Length);
            param_name.Add("FINALIMAGE");
            param_value.Add(final);
            param_size.Add(final.Length);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.VarBinary);
            // This is the first of two ADDSIGNATURE calls and stores the signature row.
            imageArray = aDB.storeProcedureNonQuery("ADDSIGNATURE", param_name, param_value, param_direction, ref ret_value, param_type, param_size);
            // Exactly one output value sets the first part. For example, "S12" gives "S12♠-1".
            // Otherwise the result stays "-1♠-1".
            if (ret_value.Count == 1)
                ret = ret_value[0].ToString() + "♠-1";
            param_name.Clear();
            param_value.Clear();
            param_type.Clear();
            param_size.Clear();
            ret_value.Clear();

            // The same parameter set is rebuilt for the initials row. It uses ip, ifinal,
            // param[8], param[9], "WEB_INITIALS" and "WEB_INITIAL" in place of the signature
            // values.
            param_name.Add("USERID");
            if (user == "000000")
                param_value.Add(clsAppSetting.ApplicationSetting.UserID);
            else
                param_value.Add(user);
            param_type.Add(System.Data.SqlDbType.Char);
            param_size.Add(6);
            param_direction.Add(1);
            param_name.Add("SIGNNAME");
            param_value.Add("WEB_INITIALS");
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_direction.Add(1);
            param_size.Add(50);
            param_name.Add("IMAGE_OR_TEXT");
            if (param[4] == "0") param_value.Add(false); else param_value.Add(true);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("TIMESTAMP");
            param_value.Add(false);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("TIMESTAMP_FORMAT");
            param_value.Add("");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(30);
            param_name.Add("IMAGEFILE");
            param_value.Add(ip != null ? (object)ip : DBNull.Value);
            param_size.Add(ip == null ? 0 : ip.Length);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.VarBinary);
            param_name.Add("SIGN_TEXT");
            if (param[8] == "") { param_value.Add(""); param_size.Add(1); } else { param_value.Add(param[8].Trim()); param_size.Add(param[8].Trim().Length); }
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_name.Add("FONT");
            param_value.Add(param[5] + "♠" + param[6]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add((param[5] + "♠" + param[6]).Length);
            param_name.Add("USEDFOR");
            param_value.Add("WEB_INITIAL");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(11);
            param_name.Add("DESIGNATION");
            param_value.Add(param[2].Trim());
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[2].Trim().Length);
            param_name.Add("SIGN_VISIBLE");
            param_value.Add(true);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("COMPANYNAME");
            param_value.Add(param[1]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[1].Trim().Length);
            param_name.Add("CUSTOMTEXT");
            param_value.Add("");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(0);
            param_name.Add("NAME");
            param_value.Add(param[0]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[0].Length);
            param_name.Add("CONTACTINFO");
            param_value.Add("");
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(0);
            param_name.Add("SIGNID");
            param_value.Add(param[9]);
            param_direction.Add(3);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(10);
            param_name.Add("DEFAULTSIGN");
            param_value.Add(false);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.Bit);
            param_size.Add(1);
            param_name.Add("EMAILID");
            param_value.Add(param[3]);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.NVarChar);
            param_size.Add(param[3].Length);
            param_name.Add("FINALIMAGE");
            param_value.Add(ifinal);
            param_size.Add(ifinal.Length);
            param_direction.Add(1);
            param_type.Add(System.Data.SqlDbType.VarBinary);
            // This is the second ADDSIGNATURE call and stores the initials row.
            imageArray = aDB.storeProcedureNonQuery("ADDSIGNATURE", param_name, param_value, param_direction, ref ret_value, param_type, param_size);
            // Only the part after ♠ is replaced, keeping the signature ID. For example, "S12♠-1"
            // with output "S13" becomes "S12♠S13". If the first call returned nothing, the result
            // is "-1♠S13".
            if (ret_value.Count == 1)
                ret = ret.Split(new string[] { "♠" }, StringSplitOptions.None)[0] + "♠" + ret_value[0].ToString();
            param_name.Clear();
            param_value.Clear();
            param_type.Clear();
            param_size.Clear();
            ret_value.Clear();
            return ret;
            }
            finally
            {
                aDB.closeConnection();
                aDB.Dispose();
            }
        }
        #endregion

        #region Check & Undo Signed Documents

        /// <summary>
        /// Returns an empty string when the user may undo the checkout, and messages.A49 otherwise.
        /// </summary>
        [WebMethod]
        public static string CheckRightsUndo_SignDoc(string FileID, string userid)
        {
            DBOperation.clsSQLDBOperation aDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                string strUserID = userid;
                if (userid == "000000")
                    strUserID = clsAppSetting.ApplicationSetting.UserID;
                else if (userid != clsAppSetting.ApplicationSetting.UserID)
                    return Resources.messages.A49;   // the signed-in user's own rights only
                aDB.OpenConnection();
                // A user without the UNDOCHECKOUT right is still allowed if they are the file's
                // owner in CONTAINER. Single quotes in FileID are doubled before it is placed in
                // the query text.
                if (!Common.FileFolderRight(FileID, RIGHT.UNDOCHECKOUT, strUserID))
                {
                    string strOwnerID = aDB.cmdExecuteScalar("SELECT OWNERID FROM CONTAINER WHERE FILEID='" + (FileID ?? "").Replace("'", "''") + "'", false).ToString();
                    if (strOwnerID != strUserID)
                        return Resources.messages.A49;
                }
            }
            catch (Exception ex)
            {
                // Any failure, including in the right or owner lookup, is logged and treated as a
                // denial.
                Common.Error_Display(ex);
                return Resources.messages.A49;
            }
            finally
            {
                aDB.closeConnection();
                aDB.Dispose();
            }
            return "";
        }

        [WebMethod]
        public static string UndoCheckOutFile_SignDoc(string FileID, string FileName, string userid, string tknid)
        {
            string strUserID = userid;
            if(userid=="000000")
                strUserID = clsAppSetting.ApplicationSetting.UserID;
            else if (userid != clsAppSetting.ApplicationSetting.UserID)
                return "Check out Failed.";   // undone as the signed-in user only
            string status = "";
            using (ClsCheckInOut Iscc = new ClsCheckInOut())
            {
                // UndoCheckout's boolean result is mapped to the two status strings the caller
                // compares against.
                status = Iscc.UndoCheckout(FileID, FileName, false, strUserID) ? "SUCCESS" : "Check out Failed.";
            }
            // The token "-1" means there is no sign request to clear. A failed undo also leaves
            // the temporary rows in place.
            if (status == "SUCCESS" && tknid != "-1")
                EvlaVia.Classes.clsSignRequest.ClearSignReqTempTable(tknid);
            return status;
        }
        #endregion
        #region Method to Apply Signature
        /// <summary>
        /// Returns true only when every placement parses and sign_document succeeds. Any exception,
        /// such as a bad number or invalid base64, returns false.
        /// </summary>
        [WebMethod]
        public static bool ExecuteSignature(Object SID, Object images, string fid, string userid, string tokenid)
        {
            try
            {
                // Element 0 of both the SID and images splits is skipped. SID_Obj therefore has
                // one slot fewer, and record i is paired with image i and stored at i - 1.
                string[] param = SID.ToString().Split('|');
                Object[] arr = images.ToString().Split('|');
                Signature_Data[] SID_Obj = new Signature_Data[param.Length - 1];
                string strclntuser = userid;
                if(userid=="000000")
                    strclntuser = clsAppSetting.ApplicationSetting.UserID;
                else if (userid != EvlaVia.Classes.clsSignRequest.SenderOf(tokenid))
                    return false;   // another user only as the sender of the request signed (clsSignRequest's outside signer)
                for (int i = 1; i < param.Length; i++)
                {
                    Signature_Data sts = new Signature_Data();
                    // Record fields: canvas ID, X, Y, width, height, page number, type, SGID and
                    // text.
                    string[] para = param[i].ToString().Split(',');
                    sts.canvasid = para[0];
                    // Coordinates are parsed with the invariant culture and rounded as decimals.
                    // Math.Round uses banker's rounding here, so "12.5" becomes 12 and "13.5"
                    // becomes 14.
                    sts.locationX = Convert.ToInt32(Math.Round(Convert.ToDecimal(para[1], CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    sts.locationY = Convert.ToInt32(Math.Round(Convert.ToDecimal(para[2], CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    // Width and height may carry a "px" suffix, which is stripped first. For
                    // example, "120.4px" becomes 120.
                    sts.sizewd = Convert.ToInt32(Math.Round(Convert.ToDecimal(para[3].Replace("px", ""), CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    sts.sizeht = Convert.ToInt32(Math.Round(Convert.ToDecimal(para[4].Replace("px", ""), CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    sts.pageno = Convert.ToInt32(para[5], CultureInfo.InvariantCulture);
                    sts.type = para[6];
                    sts.SGID = para[7];
                    if (sts.type == "Text_Date")
                    {
                        sts.Text = para[8];
                        // One trailing double quote is dropped from the text. For example, the
                        // text ab" becomes ab, while an empty text is left as it is.
                        if (sts.Text != "" && sts.Text.EndsWith("\""))
                        {
                            sts.Text = sts.Text.Substring(0, sts.Text.Length - 1);
                        }
                    }
                    else
                    {
                        sts.Text = para[8];
                        if (sts.Text != "" && sts.Text.EndsWith("\""))
                        {
                            sts.Text = sts.Text.Substring(0, sts.Text.Length - 1);
                        }
                    }
                    // Check and Cross marks have no image and are always given a fixed 14×14 size,
                    // whatever size was sent. Every other type must have a PNG data URL at the
                    // same index.
                    if (sts.type != "Check" && sts.type != "Cross")
                    {
                        byte[] bytes = Convert.FromBase64String(arr[i].ToString().Replace("data:image/png;base64,", ""));
                        sts.Image = bytes;
                    }
                    else
                    {
                        sts.Image = null;
                        sts.sizewd = 14;
                        sts.sizeht = 14;
                    }
                    SID_Obj[i - 1] = sts;
                }
                if (sign_document(SID_Obj, fid, strclntuser))
                {
                    // The request's temporary rows are cleared only after signing succeeds, and
                    // only for a caller other than "000000".
                    if (userid != "000000")
                        EvlaVia.Classes.clsSignRequest.ClearSignReqTempTable(tokenid);
                    return true;
                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
        /// <summary>
        /// Removes all digital signatures from the PDF at strfile and overwrites it in place.
        /// Errors are logged and not rethrown.
        /// </summary>
        public static void removesign(string strfile)
        {
            try
            {
                GdPicture10.LicenseManager obj = new GdPicture10.LicenseManager();
                obj.RegisterKEY("YOUR-GDPICTURE-LICENSE-KEY");
                GdPicture10.GdPicturePDF doc2 = new GdPicture10.GdPicturePDF();
                doc2.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");
                ArrayList list = new ArrayList();
                doc2.LoadFromFile(strfile, true);
                // Each pass removes index 0, saves to a new GUID-named file beside the original
                // and reloads it. That way, the next pass works on the file with one signature
                // fewer.
                int guidcount = doc2.GetSignatureCount();
                string fname = "";
                for (int i = 0; i < guidcount; i++)
                {
                    doc2.RemoveSignature(0);
                    string guid = Guid.NewGuid().ToString();
                    // For example, C:\docs\a.pdf gets working copies such as C:\docs\a_<guid>.PDF,
                    // one per removed signature.
                    fname = Path.GetDirectoryName(strfile) + "\\" + Path.GetFileNameWithoutExtension(strfile) + "_" + guid + ".PDF";
                    list.Add(fname);
                    doc2.SaveToFile(fname);
                    doc2.CloseDocument();
                    doc2.LoadFromFile(fname, true);
                }
                doc2.CloseDocument();
                doc2.Dispose();
                // fname stays empty when the PDF has no signatures, so the original is left
                // untouched. Otherwise the last copy, which has no signatures, replaces the
                // original and all working copies are deleted.
                if (fname != "")
                {
                    System.IO.File.Copy(fname, strfile, true);
                    foreach (var str in list)
                    {
                        System.IO.File.Delete(str.ToString());
                    }
                }
            }

            catch (Exception ex)
            {
                // An exception here skips the copy and delete steps, so the original stays as it
                // was and any working copies already saved are left on disk.
                Common.Error_Display(ex);
            }
        }
        #endregion
    }
}
