/*
 * Page whose buttons check a file or folder out for the current user through ClsCheckInOut, and
 * create and open a share-link token. GetPassword builds the token from RandomString and
 * RandomNumber, both drawing on a cryptographic generator. ASPxButton1_Click regenerates the token
 * until the SHARELINK table has no row with it, inserts the row and keeps the token in ViewState.
 * ASPxButton2_Click reads it from ViewState on a later postback to build the redirect, so the two
 * buttons must be used in that order.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using JalraVex;
using System.IO;
using System.Collections.Specialized;
using System.Web;
using System.Web.UI;
using System.Text;
using System.Globalization;
using System.Threading;
using DevExpress.Web;
using System.ServiceModel.Security.Tokens;
using System.Resources;
using System.Globalization;
using System.Threading;
using System.Security.Cryptography;
using TwoFactorAuthNet;


namespace EvlaVia
{
    public partial class RnD : System.Web.UI.Page
    {
        DBOperation.clsSQLDBOperation objDB;
        string rndNo;

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                
                CultureInfo ci = Thread.CurrentThread.CurrentCulture;
                Response.Write(ci.DisplayName.ToString());
                Response.Write(ci.NativeName.ToString());
                // Defaults are applied only on the first request, so on postbacks the user's radio
                // choice and active tab stay as posted back.
                if (!this.IsPostBack)
                {
                    ASPxRadioButtonList1.Items[0].Selected = true;
                    tabProperty.ActiveTabPage = tabProperty.TabPages[1];
                }
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);

            }
        }

        protected void BtnUploadFile_Click(object sender, EventArgs e)
        {
            string sPath = System.IO.Path.GetFullPath("C:\\realtek.log");
            NameValueCollection data = new NameValueCollection();
            data.Add("fieldName", "fieldValue");
        }

        protected void BtnWebCheckOut_Click(object sender, EventArgs e)
        {
            ClsCheckInOut objCheckInOut = new ClsCheckInOut();
            bool bCheckOut = objCheckInOut.CheckOut(TxtFileFolderID.Text.Trim(), TxtFileFolderName.Text.Trim(), ChkSubFolder.Checked, clsAppSetting.ApplicationSetting.UserID, true, false);
            if (bCheckOut == true)
                LblWebCheckOut.Text = "Checked out";
            else
                LblWebCheckOut.Text = "Not Checked out";
            
        }

        protected void cmbProfile_SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        protected void ASPxButton1_Click(object sender, EventArgs e)
        {
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                do
                {
                    // Tokens are regenerated until the COUNT query finds no SHARELINK row with the
                    // same TOKENID, so the inserted token does not repeat an existing one.
                    rndNo = GetPassword();

                } while (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SHARELINK WHERE TOKENID = '" + rndNo + "'", false)) > 0);
                objDB.cmdExecuteNonQuery("INSERT INTO SHARELINK(TOKENID,FFID,USERID,PWD) VALUES('" + rndNo + "','FD00000001','UR0001'" + ",NULL)", null, null, null, null);
                // Kept in ViewState because the field rndNo belongs to this request's page
                // instance and is gone when ASPxButton2_Click runs.
                ViewState["a"] = rndNo;

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // objDB stays null if the constructor threw; otherwise close and dispose run even
                // when the insert fails.
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }



        #region RandomNumber

        /// <summary>
        /// /// Returns a random number from within a min-/max-range.
        /// Min value is inclusive, max value is exclusive.
        /// </summary>
        /// <param name="min"></param>
        /// <param name="max"></param>
        /// <returns></returns>
        private int RandomNumber(int min, int max)
        {
            if (max <= min)
                return min;

            byte[] buffer = new byte[4];
            uint range = (uint)(max - min);
            // Rejection sampling keeps value % range uniform: draws at or above the largest
            // multiple of range are repeated. For range 26, uint.MaxValue % 26 is 21, so limit is
            // 4294967274 and only the top 21 values are redrawn.
            uint limit = uint.MaxValue - (uint.MaxValue % range);
            uint value;
            using (RandomNumberGenerator generator = RandomNumberGenerator.Create())
            {
                do
                {
                    generator.GetBytes(buffer);
                    value = BitConverter.ToUInt32(buffer, 0);
                } while (value >= limit);
            }

            return (int)(min + value % range);
        }
        #endregion
        #region RandomString
        private string RandomString(int size, bool lowerCase)
        {
            StringBuilder builder = new StringBuilder();
            for (int i = 0; i < size; i++)
            {
                // 65 is the code of 'A' and RandomNumber(0, 26) yields 0 to 25, so every character
                // is an uppercase letter A to Z before optional lowercasing.
                char ch = Convert.ToChar(65 + RandomNumber(0, 26));
                builder.Append(ch);
            }
            if (lowerCase)
                return builder.ToString().ToLower();
            return builder.ToString();
        }
        #endregion
        #region GeneratePassword
        /// <summary>
        /// Letter runs alternate with four numbers taken from 76–680, 126–455, 89–146 and 37–644,
        /// giving 13 letters and 9 to 12 digits, 22 to 25 characters, e.g.
        /// abc301QZ200xyK100mnpqr50.
        /// </summary>
        public string GetPassword()
        {

            StringBuilder builder = new StringBuilder();
            builder.Append(RandomString(3, true));
            builder.Append(RandomNumber(76, 681));
            builder.Append(RandomString(2, false));
            builder.Append(RandomNumber(126, 456));
            builder.Append(RandomString(2, true));
            builder.Append(RandomString(1, false));
            builder.Append(RandomNumber(89, 147));
            builder.Append(RandomString(2, true));
            builder.Append(RandomString(3, true));
            builder.Append(RandomNumber(37, 645));
            return builder.ToString();
        }

        protected void ASPxButton2_Click(object sender, EventArgs e)
        {
            try
            {
                // ViewState["a"] is null unless ASPxButton1_Click ran earlier on this page, and
                // ToString then throws; the exception text is written to the response instead.
                this.Response.Redirect("ShareLink.aspx" + "?TokenId=" + ViewState["a"].ToString());
            }
            catch (Exception ex)
            {
                Response.Write(ex.ToString());
            }
        }
        #endregion
    }
}
