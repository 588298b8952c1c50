/*
 * Checks a user name and password against USERMASTER, then requires that user to be in group
 * GR0001 before storing the user in Program and the remember-me choice in the registry. The
 * constructor only builds the controls; all the work is in btnOK_Click, which closes the dialog
 * with OK only after every step has run without error.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using Microsoft.Win32;

namespace WebManager
{
    /// <summary>
    /// The web manager's login (Program.login): a user of the administrators' group GR0001 with his USERMASTER
    /// password; "remember me" keeps RemPass and UserID under HKLM Software\Melranex\DVWeb, which login() reads.
    /// </summary>
    public class frmLogin : DevExpress.XtraEditors.XtraForm
    {
        internal DevExpress.XtraEditors.TextEdit txtUserName = new DevExpress.XtraEditors.TextEdit();
        internal DevExpress.XtraEditors.TextEdit txtPassword = new DevExpress.XtraEditors.TextEdit();
        internal DevExpress.XtraEditors.CheckEdit chkRemember = new DevExpress.XtraEditors.CheckEdit();
        internal DevExpress.XtraEditors.SimpleButton btnOK = new DevExpress.XtraEditors.SimpleButton();
        internal DevExpress.XtraEditors.SimpleButton btnCancel = new DevExpress.XtraEditors.SimpleButton();

        public frmLogin()
        {
            Text = GalbeRio.ModMain.strDVTitleWeb;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new System.Drawing.Size(320, 150);
            txtPassword.Properties.PasswordChar = '*';
            chkRemember.Text = "Remember me";
            btnOK.Text = "OK";
            btnCancel.Text = "Cancel";
            // a label and its box on each row, then Remember me, then OK and Cancel at the bottom right
            txtUserName.SetBounds(110, 15, 195, 22);
            txtPassword.SetBounds(110, 47, 195, 22);
            chkRemember.SetBounds(108, 77, 195, 22);
            btnOK.SetBounds(150, 112, 75, 25);
            btnCancel.SetBounds(230, 112, 75, 25);
            Controls.AddRange(new Control[] { new Label { Text = "User name", Location = new System.Drawing.Point(12, 18), AutoSize = true }, txtUserName,
                new Label { Text = "Password", Location = new System.Drawing.Point(12, 50), AutoSize = true }, txtPassword, chkRemember, btnOK, btnCancel });
            // Enter runs btnOK_Click and Esc runs the Cancel handler, so the keyboard takes the
            // same paths as the buttons.
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            btnOK.Click += btnOK_Click;
            // Setting DialogResult closes the shown dialog, and Cancel leaves Program's user
            // fields and the registry as they were.
            btnCancel.Click += (s, e) => { DialogResult = DialogResult.Cancel; };
        }

        internal void btnOK_Click(object sender, EventArgs e)
        {
            // Any exception, whether from a query or from the registry write, is only logged.
            // DialogResult is then not set, so the dialog stays open.
            try
            {
                DataTable dt = new DataTable();
                // Only rows whose DELFLAG is '1' can log in. The name is matched after trimming,
                // but the password is used exactly as typed.
                using (var cmd = new System.Data.SqlClient.SqlCommand("SELECT USERID,USERNAME,PASSWARD FROM USERMASTER WHERE USERNAME=@USERNAME AND DELFLAG='1'", Program.objDB.sqlcon))
                {
                    cmd.Parameters.AddWithValue("@USERNAME", txtUserName.Text.Trim());
                    new System.Data.SqlClient.SqlDataAdapter(cmd).Fill(dt);
                }
                // The typed password is encrypted and compared as text with PASSWARD, and an
                // unknown name gets the same UL1 message as a wrong password. If several rows
                // share the name, only the first one returned is checked, and a null encryption
                // result can match only an empty stored value.
                if (dt.Rows.Count == 0 || dt.Rows[0]["PASSWARD"].ToString() != (GalbeRio.ModMain.EncryptString(txtPassword.Text) ?? ""))
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(this, Program.Message("UL1").ToString(), GalbeRio.ModMain.strDVTitleWeb, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                string userId = dt.Rows[0]["USERID"].ToString();
                // only administrators manage the site, as login() checks for a remembered user
                object admin;
                // Membership is a lookup of this user's ID in USERGROUP under GR0001, and any
                // returned row is enough.
                using (var cmd = new System.Data.SqlClient.SqlCommand("SELECT USERID FROM USERGROUP WHERE USERID=@USERID AND GROUPID='GR0001'", Program.objDB.sqlcon))
                {
                    cmd.Parameters.AddWithValue("@USERID", userId);
                    admin = cmd.ExecuteScalar();
                }
                // ExecuteScalar gives null when no row matches and DBNull when the value is NULL,
                // and both cases are refused with UL2.
                if (admin == null || admin is DBNull)
                {
                    DevExpress.XtraEditors.XtraMessageBox.Show(this, Program.Message("UL2").ToString(), GalbeRio.ModMain.strDVTitleWeb, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                Program.strUserId = userId;
                Program.strUserName = dt.Rows[0]["USERNAME"].ToString();
                RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\Melranex\DVWeb");
                key.SetValue("RemPass", chkRemember.Checked ? "True" : "False");
                // Unticking the box stores False and an empty UserID, so a user who was remembered
                // earlier is forgotten.
                key.SetValue("UserID", chkRemember.Checked ? userId : "");
                DialogResult = DialogResult.OK;
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }
    }
}
