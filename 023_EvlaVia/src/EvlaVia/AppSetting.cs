/*
 * Holds per-user session state for the application: login identity, sort and layout preferences,
 * node names, and a set of boolean application rights. fillApplicationRight fills the rights by
 * asking Common.Applicationright once per right and storing each answer. It then derives
 * allowEmailRights from IsAdmin, the email-reminder right and Common.checkEmailReminderAccess.
 * IsAdmin is read during that step, so it needs to be assigned before fillApplicationRight is
 * called.
 */
using System;
namespace EvlaVia
{
  

    public class AppSetting
    {
        /// <summary>
        /// Sort expression that starts as "NAME ASC"; sortString reads and writes this field
        /// directly with no checks, so any text assigned is returned unchanged.
        /// </summary>
        private string _sortstring = "NAME ASC";
        /// <summary>
        /// A separate default sort that starts as "MODIFIED DATE DESC" and is exposed through
        /// Defaultsortstring; assigning sortString leaves it untouched.
        /// </summary>
        private string _Defaultsortstring = "MODIFIED DATE DESC";
        private string _postbackurl;

        public bool ShowDigitalCertificate { get; set; }
        public bool ShowAnalyticsTool { get; set; }
        //Login Details
        public string UserID { get; set; }
        public string UserName { get; set; }
        public string UserFullName { get; set; }
        public string UserEmail { get; set; }
        public string UserDescription { get; set; }
        public bool IsAdmin { get; set; }
        public bool Authentication { get; set; }
        public string AppMode { get; set; }
        public string sortString
        {
            get { return _sortstring; }
            set { _sortstring = value; }
        }
        public string Defaultsortstring
        {
            get { return _Defaultsortstring; }
            set { _Defaultsortstring = value; }
        }
        public string strLastVisibleColumn { get; set; }
        public int screenWidth { get; set; }
        public string postBackURL
        {
            get { return _postbackurl; }
            set { _postbackurl = value; }
        }
        /// <summary>
        /// Has no initializer, so it stays null until a caller assigns a Hashtable.
        /// </summary>
        public System.Collections.Hashtable htColumnWidth { get; set; }
        public bool IsReadOnlyUser { get; set; }
        //Application Settings
        public string strMainNodeName { get; set; }
        public string ExternalNodeName { get; set; }
        //Application Rights 
        public bool getCREATECABINETright { get; set; }
        public bool getCREATESECTIONSright { get; set; }
        public bool getCREATEPROFILEPROPERTYright { get; set; }
        public bool getSETAUDITSETTINGSright { get; set; }
        public bool getQUERYAUDITTRAILSright { get; set; }
        public bool getCUSTOMIZEFLAGS_ICONSright { get; set; }
        public bool getSETTEMPLATEright { get; set; }
        public bool getEMPTYRECYCLEBINright { get; set; }
        public bool getCREATEPUBLICLINKSright { get; set; }


        public bool getEDITWORKFLOWright { get; set; }
        public bool getCREATEFORMright { get; set; }
        public bool getEmailReminderright { get; set; }



        public bool allowEmailRights { get; set; }

        /// <summary>
        /// Overwrites every get...right property and allowEmailRights with fresh lookups from
        /// Common, so calling it again replaces earlier values.
        /// </summary>
        public void fillApplicationRight()
        {

            try
            {
                getCREATECABINETright = Common.Applicationright(APPRIGHT.CREATECABINETS);
                getCREATESECTIONSright = Common.Applicationright(APPRIGHT.CREATESECTIONS);
                getCREATEPROFILEPROPERTYright = Common.Applicationright(APPRIGHT.CREATEPROFILEPROPERTY);
                getSETAUDITSETTINGSright = Common.Applicationright(APPRIGHT.SETAUDITSETTINGS);
                getQUERYAUDITTRAILSright = Common.Applicationright(APPRIGHT.QUERYAUDITTRAIL);
                getCUSTOMIZEFLAGS_ICONSright = Common.Applicationright(APPRIGHT.CUSTOMIZEFLAGS_ICONS);
                getSETTEMPLATEright = Common.Applicationright(APPRIGHT.SETTEMPLATE);
                getEMPTYRECYCLEBINright = Common.Applicationright(APPRIGHT.EMPTYRECYCLEBIN);
                getCREATEPUBLICLINKSright = Common.Applicationright(APPRIGHT.CREATEPUBLICLINKS);
                getEDITWORKFLOWright = Common.Applicationright(APPRIGHT.EDITWORKFLOW);
                getCREATEFORMright = Common.Applicationright(APPRIGHT.CREATEFORM);
                getEmailReminderright = Common.Applicationright(APPRIGHT.EMAILSENDERJOBREMINDER);

                // Email rights are granted when any one of three sources allows them. Evaluation
                // short-circuits, so checkEmailReminderAccess is only called when the user is not
                // an admin and lacks the reminder right.
                if (IsAdmin || getEmailReminderright || Common.checkEmailReminderAccess())
                {
                    allowEmailRights = true;
                }
                else
                {
                    allowEmailRights = false;
                }
            }
            catch (Exception ex)
            {
                // Lookup errors are passed to Common.Error_Display and not rethrown. Rights
                // assigned before the failing call keep their new values, later ones keep their
                // previous values, and allowEmailRights is left as it was.
                Common.Error_Display(ex);
            }
        }
    }
}
