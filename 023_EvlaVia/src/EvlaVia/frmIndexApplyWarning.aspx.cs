/*
 * Server side of a warning page whose controls are a warning image, labels, a proceed check box
 * and cancel and overwrite buttons; Page_Load is empty, so nothing happens on load.
 */
using System;
using System.Web;
using System.Web.UI.HtmlControls;
using GalbeRio;
using JalraVex;
using System.Web.UI;
using System.Web.SessionState;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Web;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrintingLinks;
using System.Data.SqlClient;
using DevExpress.Spreadsheet;

namespace EvlaVia
{
	public partial class frmIndexApplyWarning : System.Web.UI.Page
	{
		protected void Page_Load(object sender, EventArgs e)
		{

		}
	}
}
