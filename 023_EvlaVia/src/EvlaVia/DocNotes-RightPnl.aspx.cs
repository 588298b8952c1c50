/*
 * Shows a file's notes in a side panel. The thread culture comes from the LNCulture setting. On
 * the first request, the user's list right on FID is checked before the notes are loaded into a
 * label and the ID is kept in a hidden field.
 */
using System;
using System.Configuration;
using System.Globalization;
using System.Threading;

namespace EvlaVia
{
    public partial class DocNotes_RightPnl : System.Web.UI.Page
    {
        #region Language Selection

        /// <summary>
        /// InitializeCulture runs before controls are created, so resource strings on this page
        /// resolve in the configured culture; passing false ignores the user's own overrides of
        /// that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            // Language Selection
            CultureInfo newCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentCulture = newCulture;
            Thread.CurrentThread.CurrentUICulture = newCulture;
            base.InitializeCulture();
        }

        #endregion
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Check if user is valid  
                Common.CheckUserLogin();

                if (!IsPostBack)
                {
                    // check if user has rights to see comments                    
                    if (Common.FileFolderRight(Request["FID"].Trim(), RIGHT.LIST, null) == false)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        // Returning here leaves the notes label unfilled for users without the
                        // list right.
                        return;
                    }

                    ShowDocumentNotesPanel(Request["FID"].Trim());
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        private void ShowDocumentNotesPanel(string FileFolderID)
        {
            // check for right pane - document notes                         
            if (PnlNotes.Visible == true)
            {
                ClsDocumentNotes clsObj = new ClsDocumentNotes();

                // document notes - begin
                PnlNotes_LblDocNotes.Text = clsObj.GetDocumentNotes(FileFolderID).Replace("<", "&lt;").Replace(">", "&gt;").Replace("\n", "<br>");
                PnlNotes_BtnEditNotes.Enabled = true;
                // The hidden field holds the ID for later requests from the panel's edit button.
                PnlNotes_TxtFFID.Value = FileFolderID;
                UPDocNotes.Update();
                // document notes - end

            }
        }
    }
}
