/*
 * Edits the password and expiry of one SHARELINK row, chosen by its token. The constructor reads
 * the row into the check boxes, the password box and the date. btnOK_Click then writes the three
 * columns back in one UPDATE keyed on the same token. The stored password is kept in the password
 * box's Tag, so an untouched password is written back as stored and not hashed again.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;

namespace WebManager
{
    /// <summary>
    /// A public share's settings (frmWebManager.btnEdit_Click): its password and expiry date in SHARELINK, the
    /// same columns the web client's share page writes; tooltip is the shared file or folder's path.
    /// </summary>
    public class frmShareConfig : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// The token of the row being edited, used for both the read and the UPDATE.
        /// </summary>
        readonly string tokenId;
        internal DevExpress.XtraEditors.CheckEdit chkPassword = new DevExpress.XtraEditors.CheckEdit();
        internal DevExpress.XtraEditors.TextEdit txtPwd = new DevExpress.XtraEditors.TextEdit();
        internal DevExpress.XtraEditors.CheckEdit chkExpiry = new DevExpress.XtraEditors.CheckEdit();
        internal DevExpress.XtraEditors.DateEdit dtExp = new DevExpress.XtraEditors.DateEdit();
        internal DevExpress.XtraEditors.SimpleButton btnOK = new DevExpress.XtraEditors.SimpleButton();
        internal DevExpress.XtraEditors.SimpleButton btnCancel = new DevExpress.XtraEditors.SimpleButton();

        public frmShareConfig(string tokenId, string tooltip)
        {
            this.tokenId = tokenId;
            // Both the window title and the top label show the tooltip text the caller passes in.
            Text = tooltip;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new System.Drawing.Size(320, 170);
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill };
            chkPassword.Text = "Password";
            txtPwd.Properties.PasswordChar = '*';
            chkExpiry.Text = "Expires on";
            btnOK.Text = "OK";
            btnCancel.Text = "Cancel";
            flow.Controls.AddRange(new Control[] { new Label { Text = tooltip, AutoSize = true }, chkPassword, txtPwd, chkExpiry, dtExp, btnOK, btnCancel });
            Controls.Add(flow);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            btnOK.Click += btnOK_Click;
            btnCancel.Click += (s, e) => { DialogResult = DialogResult.Cancel; };
            // If no row matches, or the read fails and is logged, the controls keep their
            // defaults: both boxes unticked, an empty password and no date.
            try
            {
                DataTable dt = new DataTable();
                using (var cmd = new System.Data.SqlClient.SqlCommand("SELECT SETPWD,PWD,EXPIREDT FROM SHARELINK WHERE TOKENID=@TOKENID", Program.objDB.sqlcon))
                {
                    cmd.Parameters.AddWithValue("@TOKENID", tokenId);
                    new System.Data.SqlClient.SqlDataAdapter(cmd).Fill(dt);
                }
                if (dt.Rows.Count > 0)
                {
                    // A NULL SETPWD counts as no password.
                    chkPassword.Checked = dt.Rows[0]["SETPWD"] != DBNull.Value && Convert.ToBoolean(dt.Rows[0]["SETPWD"]);
                    txtPwd.Text = dt.Rows[0]["PWD"].ToString();
                    txtPwd.Tag = txtPwd.Text;
                    chkExpiry.Checked = dt.Rows[0]["EXPIREDT"] != DBNull.Value;
                    // Without a stored expiry, the date is preset to today plus seven days, ready
                    // for when the box is ticked.
                    dtExp.EditValue = chkExpiry.Checked ? dt.Rows[0]["EXPIREDT"] : DateTime.Today.AddDays(7);
                }
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }

        internal void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                ArrayList names = new ArrayList { "SETPWD", "PWD", "EXPIREDT", "TOKENID" };
                // The password text is compared with the Tag. If they are equal the stored value
                // is written back unchanged, and any other text, an empty one included, is passed
                // through HashSharePassword. When no row was loaded the Tag is null, so even an
                // empty box is hashed. PWD is written whether or not the box is ticked, and an
                // unticked expiry writes NULL.
                ArrayList values = new ArrayList { chkPassword.Checked ? 1 : 0, txtPwd.Text == txtPwd.Tag as string ? txtPwd.Text : GalbeRio.ModMain.HashSharePassword(txtPwd.Text), chkExpiry.Checked ? dtExp.EditValue : DBNull.Value, tokenId };
                // The four lists line up by position (name, value, SQL type, size), so a column
                // added to one list must be added at the same index in the others.
                ArrayList types = new ArrayList { SqlDbType.Bit, SqlDbType.NVarChar, SqlDbType.DateTime, SqlDbType.Char };
                ArrayList sizes = new ArrayList { 1, 150, 8, 25 };
                Program.objDB.cmdExecuteNonQuery("UPDATE SHARELINK SET SETPWD=@SETPWD,PWD=@PWD,EXPIREDT=@EXPIREDT WHERE TOKENID=@TOKENID", names, values, types, sizes);
                DialogResult = DialogResult.OK;
            }
            catch (Exception ex) { Program.WriteLog(ex.ToString()); }
        }
    }
}
