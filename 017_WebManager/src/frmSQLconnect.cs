/*
 * Shows a dialog for the SQL Server instance, the database name and a password. The first two
 * boxes are prefilled from the current Program values and the password box starts empty. On OK the
 * three entries are written back into those static Program fields. The form runs no query itself,
 * so the caller must read the fields after an OK result.
 */
using System;
using System.Windows.Forms;

namespace WebManager
{
    /// <summary>
    /// Asked when the database the server named cannot be opened (frmInstaller.btnNext_Click,
    /// frmWebManager.btnSrvChange_Click): the SQL Server instance, database and DVSBSA password, put into
    /// Program.SQLinstaceName, Program.dbName and Program.DBpwd, from which the caller builds the next try.
    /// </summary>
    public class frmSQLconnect : DevExpress.XtraEditors.XtraForm
    {
        internal DevExpress.XtraEditors.TextEdit txtServer = new DevExpress.XtraEditors.TextEdit();
        internal DevExpress.XtraEditors.TextEdit txtDatabase = new DevExpress.XtraEditors.TextEdit();
        internal DevExpress.XtraEditors.TextEdit txtPassword = new DevExpress.XtraEditors.TextEdit();
        internal DevExpress.XtraEditors.SimpleButton btnOK = new DevExpress.XtraEditors.SimpleButton();
        internal DevExpress.XtraEditors.SimpleButton btnCancel = new DevExpress.XtraEditors.SimpleButton();

        public frmSQLconnect()
        {
            Text = GalbeRio.ModMain.strDVTitleWeb;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new System.Drawing.Size(300, 190);
            // The flow panel places the labels, boxes and buttons in the order they are added and
            // wraps them to the form's width, so no control gets explicit bounds.
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill };
            txtServer.Text = Program.SQLinstaceName;
            txtDatabase.Text = Program.dbName;
            txtPassword.Properties.PasswordChar = '*';
            btnOK.Text = "OK";
            btnCancel.Text = "Cancel";
            flow.Controls.AddRange(new Control[] { new Label { Text = "SQL Server", AutoSize = true }, txtServer,
                new Label { Text = "Database", AutoSize = true }, txtDatabase, new Label { Text = "Password", AutoSize = true }, txtPassword, btnOK, btnCancel });
            Controls.Add(flow);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            btnOK.Click += btnOK_Click;
            // Cancel closes the dialog without writing anything, so the previous Program values
            // stay in place for the caller.
            btnCancel.Click += (s, e) => { DialogResult = DialogResult.Cancel; };
        }

        internal void btnOK_Click(object sender, EventArgs e)
        {
            // The server and database names are trimmed, while the password is kept exactly as
            // typed, spaces included.
            Program.SQLinstaceName = txtServer.Text.Trim();
            Program.dbName = txtDatabase.Text.Trim();
            Program.DBpwd = txtPassword.Text;
            DialogResult = DialogResult.OK;
        }
    }
}
