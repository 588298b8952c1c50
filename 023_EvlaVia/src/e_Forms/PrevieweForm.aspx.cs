using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using System.Configuration;
using EvlaVia;
using System.Text;
using System.Data;
using System.Configuration.Provider;
using System.Security.Principal;
using System.Threading;
using ASPxMenu = DevExpress.Web.ASPxMenu;

namespace e_Forms
{
    public partial class PrevieweForm : System.Web.UI.Page
    {
        public string userID = "";
        public string dateFormat = "";

        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                this.ViewState["EformID"] = Request.QueryString["eid"];

                dateFormat = System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern;
                int countOfYear = dateFormat.Count(x => x == 'y');
                if (countOfYear == 2)
                {
                    dateFormat = dateFormat.Replace("yy", "y");
                }
                else if (countOfYear == 4)
                {
                    dateFormat = dateFormat.Replace("yyyy", "yy");
                }
                int countOfMonth = dateFormat.Count(x => x == 'M');
                if (countOfMonth == 1)
                {
                    dateFormat = dateFormat.Replace("M", "m");
                }
                else if (countOfMonth == 2)
                {
                    dateFormat = dateFormat.Replace("MM", "mm");
                }
                else if (countOfMonth == 3)
                {
                    dateFormat = dateFormat.Replace("MMM", "M");
                }
                UpdateCaptchaText();

                if (EvlaVia.clsAppSetting.ApplicationSetting != null)
                {
                    userID = EvlaVia.clsAppSetting.ApplicationSetting.UserID;
                }
                else
                {
                    userID = "";
                }
            }
            else
            {
                if (Request[postEventArgumentID] == "UpdateCaptchaText")
                {
                    UpdateCaptchaText();
                }
            }

        }

        public void UpdateCaptchaText()
        {
            try
            {
                this.ViewState["EformID"] = Request.QueryString["eid"];
                Session["Captcha_" + this.ViewState["EformID"]?.ToString()] = Guid.NewGuid().ToString().Substring(0, 6);
                Image1.ImageUrl = "GenerateCaptcha.ashx?" + DateTime.Now.Ticks.ToString() + "&eid=" + this.ViewState["EformID"]?.ToString();
                UpdatePanel1.Update();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }
    }
}

namespace Resources
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class DevExpress_Web_ASPxEditors_v12_1
    {

        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal DevExpress_Web_ASPxEditors_v12_1()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if ((resourceMan == null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Resources.DevExpress_Web_ASPxEditors_v12_1", global::System.Reflection.Assembly.Load("App_GlobalResources"));
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static string ASPxEditorsStringId_Calendar_Cancel
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Calendar_Cancel", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Calendar_Clear
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Calendar_Clear", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Calendar_OK
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Calendar_OK", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Calendar_Today
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Calendar_Today", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Captcha_DefaultErrorText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Captcha_DefaultErrorText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Captcha_DefaultImageAlternateText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Captcha_DefaultImageAlternateText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Captcha_DefaultTextBoxLabelText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Captcha_DefaultTextBoxLabelText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_Captcha_RefreshText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.Captcha_RefreshText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_CheckBox_Checked
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.CheckBox_Checked", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_CheckBox_Unchecked
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.CheckBox_Unchecked", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_CheckBox_Undefined
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.CheckBox_Undefined", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_DefaultErrorText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.DefaultErrorText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterConrol_Empty
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterConrol_Empty", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterConrol_EmptyEnter
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterConrol_EmptyEnter", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_AddCondition
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_AddCondition", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_AddConditionHint
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_AddConditionHint", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_AddGroup
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_AddGroup", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_AddValueHint
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_AddValueHint", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_BetweenAnd
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_BetweenAnd", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_Cancel
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_Cancel", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_ClauseType
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_ClauseType", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_ClearFilter
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_ClearFilter", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_GroupType
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_GroupType", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_Not
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_Not", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_OK
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_OK", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_PopupHeaderText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_PopupHeaderText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_Remove
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_Remove", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_RemoveConditionHint
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_RemoveConditionHint", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_FilterControl_ShowFilterControl
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.FilterControl_ShowFilterControl", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_RegExValidationErrorText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.RegExValidationErrorText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_RequiredFieldErrorText
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.RequiredFieldErrorText", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_TrackBar_Decrement
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.TrackBar_Decrement", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_TrackBar_Drag
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.TrackBar_Drag", resourceCulture);
            }
        }

        internal static string ASPxEditorsStringId_TrackBar_Increment
        {
            get
            {
                return ResourceManager.GetString("ASPxEditorsStringId.TrackBar_Increment", resourceCulture);
            }
        }
    }
}
