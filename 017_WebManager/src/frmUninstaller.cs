/*
 * Simple OK dialog: its layout and radio group come from the designer file, its title is set from
 * ModMain on load, and the button closes it with DialogResult.OK.
 */
using DevExpress.XtraEditors;
using System;
using System.Windows.Forms;
using GalbeRio;

namespace WebManager
{
    public partial class frmUninstaller : XtraForm
    {
        public frmUninstaller()
        {
            InitializeComponent();
        }
        private void btnOk_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }
        private void frmUninstaller_Load(object sender, EventArgs e)
        {
            this.Text = ModMain.strDVTitleWeb.ToString();
        }
    }
}
