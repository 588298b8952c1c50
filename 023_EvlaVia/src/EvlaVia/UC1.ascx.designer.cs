namespace EvlaVia {
    
    
    public partial class UC1 {
        
        /// <summary>
        /// ASPxTextBox1 control.
        /// </summary>
        protected global::DevExpress.Web.ASPxTextBox ASPxTextBox1;
        
        /// <summary>
        /// ASPxButton1 control.
        /// </summary>
        protected global::DevExpress.Web.ASPxButton ASPxButton1;
        
        /// <summary>
        /// ASPxHyperLink1 control.
        /// </summary>
        protected global::DevExpress.Web.ASPxHyperLink ASPxHyperLink1;
        
        /// <summary>
        /// ASPxDataView1 control.
        /// </summary>
        protected global::DevExpress.Web.ASPxDataView ASPxDataView1;
    }
}
