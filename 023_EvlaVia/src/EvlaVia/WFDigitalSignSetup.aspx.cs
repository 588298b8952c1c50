/*
 * Lets the user set whether a workflow step transition shows a signature and where, by reading and
 * writing the WFStepTransitions object kept in Session["OBJTRANS"]. On the first request,
 * Page_Load copies that object's visibility flag and location into the radio buttons, the location
 * combo box and the preview image's CSS class. A client callback with parameter SAVE copies the
 * controls back into the same session object, so that object must exist before either handler
 * runs.
 */
using System;
 
 
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using JalraVex;
using DevExpress.Web;
using HiQPdf;
namespace EvlaVia
{
    public partial class WFDigitalSignSetup : System.Web.UI.Page
    {
      
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin();

                if (!IsPostBack)
                {
                    // The session entry is cast without a check; if it is missing, the property
                    // access throws and the catch below passes the error to Common.Error_Display.
                    if (((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATUREVISIBILITY)
                    {
                        rdVisibility1.Checked = true;
                        // The location enum's numeric value is used as the combo index. The save
                        // switch maps index 0 to TopLeft through 5 to BottomRight, so a location
                        // round-trips only when those enum members are numbered 0 to 5.
                        cmbLocation.SelectedIndex = Convert.ToInt16(((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION);
                        // The preview class comes from the same number, so a location of 2 gives
                        // the class "imgSign2".
                        imgSign.Attributes["class"] = "imgSign" + (Convert.ToInt16(((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION)).ToString();
                        cmbLocation.ClientEnabled = true;
                    }
                    else
                    {
                        rdVisibility0.Checked = true;
                        cmbLocation.SelectedIndex = -1;
                        cmbLocation.ClientEnabled = false;
                        // imgSign6 is outside the 0 to 5 range used for visible locations and
                        // marks the preview with no signature.
                        imgSign.Attributes["class"] = "imgSign6";
                    }
                 }
                
                    }
            catch (System.Exception Ex)
            {
                Common.Error_Display(Ex);
            }
            finally
            {
                // This sits in finally so the client processing window is hidden after both
                // success and error.
                ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }




       
        private void SetSignatureLocation()
        {
           
        }
        protected void UP_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, Page);
        }
     

       

        protected void ASPxCallback1_Callback(object source, DevExpress.Web.CallbackEventArgs e)
        {
           
            try
            {
                // Only "SAVE" does anything; any other parameter leaves the session object
                // unchanged and e.Result unset.
                if (e.Parameter == "SAVE")
                {
                    ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATUREVISIBILITY = rdVisibility1.Checked;

                    // Index -1, which is set when visibility is off, falls to default. A hidden
                    // signature therefore still stores BottomRight.
                    switch (cmbLocation.SelectedIndex)
                    {
                        case 0:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.TopLeft;
                            break;
                        case 1:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.TopMiddle;
                            break;
                        case 2:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.TopRight;
                            break;
                        case 3:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.BottomLeft;
                            break;
                        case 4:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.BottomMiddle;
                            break;
                        case 5:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.BottomRight;
                            break;
                        default:
                            ((JalraVex.MelranexWorkflow.WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.BottomRight;
                            break;
                    }
                    // "OK" is returned only when every assignment above succeeded; on an exception
                    // Error_Display runs and no result is set.
                    e.Result = "OK";
                }
      
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
    }
}
