/*
 * Shows the notes stored for the file or folder whose id arrives in the FFID request value, and
 * lets the user add to them. The first request loads the notes, then makes the text read-only or
 * disables saving according to the user's rights on that id. Saving checks the rights again, puts
 * the new entry before the existing notes, stores the result and records an audit event.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;


namespace EvlaVia
{
    public partial class DocumentNotes : System.Web.UI.Page
    {
        /// <summary>
        /// Set only on the first request; fields are not kept across postbacks, so BtnSave_Click
        /// reads FFID from the request again.
        /// </summary>
        string FileFolderID;

        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false); // to redirect a user back to login page if application is logout

                if (!IsPostBack)
                {
                    FileFolderID = Request["FFID"].Trim();
                    TxtNotes.Text = new ClsDocumentNotes().GetDocumentNotes(FileFolderID);
                    if (!Common.FileFolderRight(Request["FFID"].Trim(), RIGHT.OVERWRITEANDDELETE))
                        TxtNotes.ReadOnly = true;
                    if (!Common.FileFolderRight(Request["FFID"].Trim(), RIGHT.CREATEVERSION))
                        BtnSaved.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void BtnSave_Click(object sender, EventArgs e)
        {
            try
            {
                string ffid = Request["FFID"].Trim();
                if (!Common.FileFolderRight(ffid, RIGHT.CREATEVERSION))
                    return;
                // Without OVERWRITEANDDELETE the stored notes are reloaded in place of the
                // textbox, so edits to earlier text are kept only for users with that right.
                string existingNotes = Common.FileFolderRight(ffid, RIGHT.OVERWRITEANDDELETE) ? TxtNotes.Text : new ClsDocumentNotes().GetDocumentNotes(ffid);
                if (existingNotes == null)
                    existingNotes = "";
                // With new text, the format gets the server date, the user's full name, a line
                // break, the entry, two line breaks and the old notes with CRLF endings
                // ("a\nb\r\nc" becomes "a\r\nb\r\nc"). Without new text, only the trimmed old
                // notes are stored.
                TxtNotes.Text = TxtNewNotes.Text.Trim() != "" ? string.Format(Resources.Resource.Doc_Notes, Common.GetServerDate_DocNotes(), clsAppSetting.ApplicationSetting.UserFullName, Environment.NewLine, TxtNewNotes.Text.Trim(), Environment.NewLine + Environment.NewLine, existingNotes.Trim().Replace("\r\n", "\n").Replace("\n", "\r\n")) : existingNotes.Trim();
                new ClsDocumentNotes().UpdateDocumentNotes(ffid, TxtNotes.Text.Trim()); Common.AddEvent(ffid, AuditEvent.DocumentNoteChanged, "", AuditAccess.Access, 2);
                TxtNewNotes.Text = ""; UPNotes.Update();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
