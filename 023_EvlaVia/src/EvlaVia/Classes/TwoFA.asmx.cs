/*
 * Static web methods for time-based one-time-password setup and checks: creating a shared secret,
 * rendering it as a QR data URI or an otpauth URI, and verifying a code. SaveTwoFA stores an
 * encrypted secret in USERMASTER.TWOFACODE. SendCodeByEmail later reads that value back, decrypts
 * it and turns it into the current code handed to a stored procedure. Failures come back as "NO"
 * or false instead of exceptions, except in GenerateURI.
 */
using System;
using System.Web;
using System.Web.Services;
using TwoFactorAuthNet;
using System.Collections;
using GalbeRio;
using DBOperation;

namespace EvlaVia.Classes
{
    public class TwoFA
    {
        [WebMethod]
        public static string Create2FASecret(string strobj)
        {
            try
            {
                TwoFactorAuth tfa = new TwoFactorAuth("Melranex");
                // Only the first 16 characters of the generated Base32 secret are kept; if the
                // generated value were shorter, Substring would throw and the method would return
                // "NO".
                var secrets = tfa.CreateSecret().Substring(0,16);

                return secrets;
            }
            catch (Exception ex)
            {
                return "NO";
            }
        }

      

        [WebMethod]
        public static string CreateQRCode(string scrt,string strobj)
        {
            try
            {
                string img_qrcode = "";
                TwoFactorAuth twoFactorAuth = new TwoFactorAuth("Melranex");
               
                // Returns an image data URI for the fixed label and the given secret, usable
                // directly as an img source.
                img_qrcode = twoFactorAuth.GetQrCodeImageAsDataUri("Melranex", scrt);
                return img_qrcode;
            }
            catch (Exception ex)
            {
                return "NO";
            }
        }
        [WebMethod]
        public static bool VerifyCode(string scrt, string strobj, string vcode,bool Email=false)
        {
            try
            {
                // Hyphens are removed so a secret shown in groups still verifies, e.g. "ABCD-EFGH"
                // becomes "ABCDEFGH".
                string verificationCode = scrt.Replace("-","");
                TwoFactorAuth twoFactorAuth = new TwoFactorAuth(strobj);
                bool verificationResult=false;

                if(Email)
                {
                    // The email path passes a discrepancy of 20, which accepts codes from a much
                    // wider window of time periods than the library default used below.
                    verificationResult=twoFactorAuth.VerifyCode(verificationCode, vcode, 20);
                }
                else
                {
                    verificationResult = twoFactorAuth.VerifyCode(verificationCode, vcode);
                }
               
                twoFactorAuth = null;
                return verificationResult;

            }
            catch(Exception ex)
            {
                return false;
            }
        }

        [WebMethod]
        public static bool SendCodeByEmail(string userid)
        {
            clsSQLDBOperation objDB = null;
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
              // Reads the stored secret with quotes doubled and a null user ID treated as empty,
              // then decrypts it. Any failure in the lookup or decryption ends in the catch and
              // returns false.
              string scrt= ModMain.DecryptStringWeb(objDB.cmdExecuteScalar("SELECT TWOFACODE FROM USERMASTER WHERE USERID='" + (userid ?? "").Replace("'", "''") + "'").ToString());
                string vcode;
               TwoFactorAuth twoFactorAuth = new TwoFactorAuth("Melranex");
                // The code is computed from the decrypted secret at the server's current time.
                vcode = twoFactorAuth.GetCode(scrt); ;
                ArrayList arrPara = new ArrayList();
                ArrayList arrValue = new ArrayList();
                ArrayList arrParaDir = new ArrayList();
                ArrayList arrSize = new ArrayList();
                ArrayList arrCompressMode = new ArrayList();
                arrPara.Add("VCODE");
                arrValue.Add(vcode);
                arrPara.Add("USERID");
                arrValue.Add(userid);
                // Only the code and user ID are sent; delivering the message is left to the stored
                // procedure.
                objDB.storeProcedureNonQuery("SENDCODEBYEMAIL", arrPara, arrValue);
                return true;
            }
            catch
            {
                return false;
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        [WebMethod]
        public static bool SaveTwoFA(string secret, string userid)
        {
            clsSQLDBOperation objDB = null;
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // The secret is stored encrypted with a fixed key rather than as plain text.
                string newscrt= ModMain.EncryptString(secret, "1m22vvv5");
                objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET TWOFACODE='"+ (newscrt ?? "").Replace("'", "''") + "' WHERE USERID='"+(userid ?? "").Replace("'", "''")+"'");
                return true;
            }
            catch(Exception ex)
            {
                return false;
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        [WebMethod]
        public static string GenerateURI(string secret)
        {
            string issuer = "Melranex";
            string userid = "";
            string user = "";
            // A user held in the session under TWOFAUSER takes priority, and the display name is
            // then looked up in USERMASTER; otherwise the application settings supply it.
            if (HttpContext.Current.Session["TWOFAUSER"] != null)
            {
                userid = HttpContext.Current.Session["TWOFAUSER"].ToString();
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                user = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + userid.Replace("'", "''") + "'").ToString();
                objDB.closeConnection();
                objDB.Dispose();
            }
            else
            {
                userid = clsAppSetting.ApplicationSetting.UserID;
                user = clsAppSetting.ApplicationSetting.UserName;
            }
            return "otpauth://totp/" +issuer+ ":"   + user + "?secret=" + secret+ "&issuer=" +issuer;
        }

    }
}
