namespace Resources {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class eFormResources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal eFormResources() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Resources.eFormResources", global::System.Reflection.Assembly.Load("App_GlobalResources"));
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string A1 {
            get {
                return ResourceManager.GetString("A1", resourceCulture);
            }
        }
        
        internal static string A10 {
            get {
                return ResourceManager.GetString("A10", resourceCulture);
            }
        }
        
        internal static string A11 {
            get {
                return ResourceManager.GetString("A11", resourceCulture);
            }
        }
        
        internal static string A12 {
            get {
                return ResourceManager.GetString("A12", resourceCulture);
            }
        }
        
        internal static string A13 {
            get {
                return ResourceManager.GetString("A13", resourceCulture);
            }
        }
        
        internal static string A14 {
            get {
                return ResourceManager.GetString("A14", resourceCulture);
            }
        }
        
        internal static string A15 {
            get {
                return ResourceManager.GetString("A15", resourceCulture);
            }
        }
        
        internal static string A16 {
            get {
                return ResourceManager.GetString("A16", resourceCulture);
            }
        }
        
        internal static string A17 {
            get {
                return ResourceManager.GetString("A17", resourceCulture);
            }
        }
        
        internal static string A18 {
            get {
                return ResourceManager.GetString("A18", resourceCulture);
            }
        }
        
        internal static string A19 {
            get {
                return ResourceManager.GetString("A19", resourceCulture);
            }
        }
        
        internal static string A2 {
            get {
                return ResourceManager.GetString("A2", resourceCulture);
            }
        }
        
        internal static string A20 {
            get {
                return ResourceManager.GetString("A20", resourceCulture);
            }
        }
        
        internal static string A21 {
            get {
                return ResourceManager.GetString("A21", resourceCulture);
            }
        }
        
        internal static string A22 {
            get {
                return ResourceManager.GetString("A22", resourceCulture);
            }
        }
        
        internal static string A23 {
            get {
                return ResourceManager.GetString("A23", resourceCulture);
            }
        }
        
        internal static string A24 {
            get {
                return ResourceManager.GetString("A24", resourceCulture);
            }
        }
        
        internal static string A25 {
            get {
                return ResourceManager.GetString("A25", resourceCulture);
            }
        }
        
        internal static string A26 {
            get {
                return ResourceManager.GetString("A26", resourceCulture);
            }
        }
        
        internal static string A27 {
            get {
                return ResourceManager.GetString("A27", resourceCulture);
            }
        }
        
        internal static string A28 {
            get {
                return ResourceManager.GetString("A28", resourceCulture);
            }
        }
        
        internal static string A29 {
            get {
                return ResourceManager.GetString("A29", resourceCulture);
            }
        }
        
        internal static string A3 {
            get {
                return ResourceManager.GetString("A3", resourceCulture);
            }
        }
        
        internal static string A30 {
            get {
                return ResourceManager.GetString("A30", resourceCulture);
            }
        }
        
        internal static string A31 {
            get {
                return ResourceManager.GetString("A31", resourceCulture);
            }
        }
        
        internal static string A32 {
            get {
                return ResourceManager.GetString("A32", resourceCulture);
            }
        }
        
        internal static string A33 {
            get {
                return ResourceManager.GetString("A33", resourceCulture);
            }
        }
        
        internal static string A34 {
            get {
                return ResourceManager.GetString("A34", resourceCulture);
            }
        }
        
        internal static string A35 {
            get {
                return ResourceManager.GetString("A35", resourceCulture);
            }
        }
        
        internal static string A36 {
            get {
                return ResourceManager.GetString("A36", resourceCulture);
            }
        }
        
        internal static string A37 {
            get {
                return ResourceManager.GetString("A37", resourceCulture);
            }
        }
        
        internal static string A38 {
            get {
                return ResourceManager.GetString("A38", resourceCulture);
            }
        }
        
        internal static string A39 {
            get {
                return ResourceManager.GetString("A39", resourceCulture);
            }
        }
        
        internal static string A4 {
            get {
                return ResourceManager.GetString("A4", resourceCulture);
            }
        }
        
        internal static string A40 {
            get {
                return ResourceManager.GetString("A40", resourceCulture);
            }
        }
        
        internal static string A41 {
            get {
                return ResourceManager.GetString("A41", resourceCulture);
            }
        }
        
        internal static string A42 {
            get {
                return ResourceManager.GetString("A42", resourceCulture);
            }
        }
        
        internal static string A43 {
            get {
                return ResourceManager.GetString("A43", resourceCulture);
            }
        }
        
        internal static string A44 {
            get {
                return ResourceManager.GetString("A44", resourceCulture);
            }
        }
        
        internal static string A45 {
            get {
                return ResourceManager.GetString("A45", resourceCulture);
            }
        }
        
        internal static string A46 {
            get {
                return ResourceManager.GetString("A46", resourceCulture);
            }
        }
        
        internal static string A47 {
            get {
                return ResourceManager.GetString("A47", resourceCulture);
            }
        }
        
        internal static string A48 {
            get {
                return ResourceManager.GetString("A48", resourceCulture);
            }
        }
        
        internal static string A49 {
            get {
                return ResourceManager.GetString("A49", resourceCulture);
            }
        }
        
        internal static string A5 {
            get {
                return ResourceManager.GetString("A5", resourceCulture);
            }
        }
        
        internal static string A50 {
            get {
                return ResourceManager.GetString("A50", resourceCulture);
            }
        }
        
        internal static string A6 {
            get {
                return ResourceManager.GetString("A6", resourceCulture);
            }
        }
        
        internal static string A7 {
            get {
                return ResourceManager.GetString("A7", resourceCulture);
            }
        }
        
        internal static string A8 {
            get {
                return ResourceManager.GetString("A8", resourceCulture);
            }
        }
        
        internal static string A9 {
            get {
                return ResourceManager.GetString("A9", resourceCulture);
            }
        }
        
        internal static string Add_Category {
            get {
                return ResourceManager.GetString("Add_Category", resourceCulture);
            }
        }
        
        internal static string Analytic_Day {
            get {
                return ResourceManager.GetString("Analytic_Day", resourceCulture);
            }
        }
        
        internal static string Analytic_Month {
            get {
                return ResourceManager.GetString("Analytic_Month", resourceCulture);
            }
        }
        
        internal static string Analytic_SelectDay {
            get {
                return ResourceManager.GetString("Analytic_SelectDay", resourceCulture);
            }
        }
        
        internal static string Analytic_Year {
            get {
                return ResourceManager.GetString("Analytic_Year", resourceCulture);
            }
        }
        
        internal static string B1 {
            get {
                return ResourceManager.GetString("B1", resourceCulture);
            }
        }
        
        internal static string B10 {
            get {
                return ResourceManager.GetString("B10", resourceCulture);
            }
        }
        
        internal static string B11 {
            get {
                return ResourceManager.GetString("B11", resourceCulture);
            }
        }
        
        internal static string B12 {
            get {
                return ResourceManager.GetString("B12", resourceCulture);
            }
        }
        
        internal static string B13 {
            get {
                return ResourceManager.GetString("B13", resourceCulture);
            }
        }
        
        internal static string B14 {
            get {
                return ResourceManager.GetString("B14", resourceCulture);
            }
        }
        
        internal static string B15 {
            get {
                return ResourceManager.GetString("B15", resourceCulture);
            }
        }
        
        internal static string B2 {
            get {
                return ResourceManager.GetString("B2", resourceCulture);
            }
        }
        
        internal static string B3 {
            get {
                return ResourceManager.GetString("B3", resourceCulture);
            }
        }
        
        internal static string B4 {
            get {
                return ResourceManager.GetString("B4", resourceCulture);
            }
        }
        
        internal static string B5 {
            get {
                return ResourceManager.GetString("B5", resourceCulture);
            }
        }
        
        internal static string B6 {
            get {
                return ResourceManager.GetString("B6", resourceCulture);
            }
        }
        
        internal static string B7 {
            get {
                return ResourceManager.GetString("B7", resourceCulture);
            }
        }
        
        internal static string B8 {
            get {
                return ResourceManager.GetString("B8", resourceCulture);
            }
        }
        
        internal static string B9 {
            get {
                return ResourceManager.GetString("B9", resourceCulture);
            }
        }
        
        internal static string C1 {
            get {
                return ResourceManager.GetString("C1", resourceCulture);
            }
        }
        
        internal static string C10 {
            get {
                return ResourceManager.GetString("C10", resourceCulture);
            }
        }
        
        internal static string C11 {
            get {
                return ResourceManager.GetString("C11", resourceCulture);
            }
        }
        
        internal static string C12 {
            get {
                return ResourceManager.GetString("C12", resourceCulture);
            }
        }
        
        internal static string C2 {
            get {
                return ResourceManager.GetString("C2", resourceCulture);
            }
        }
        
        internal static string C3 {
            get {
                return ResourceManager.GetString("C3", resourceCulture);
            }
        }
        
        internal static string C4 {
            get {
                return ResourceManager.GetString("C4", resourceCulture);
            }
        }
        
        internal static string C5 {
            get {
                return ResourceManager.GetString("C5", resourceCulture);
            }
        }
        
        internal static string C6 {
            get {
                return ResourceManager.GetString("C6", resourceCulture);
            }
        }
        
        internal static string C7 {
            get {
                return ResourceManager.GetString("C7", resourceCulture);
            }
        }
        
        internal static string C8 {
            get {
                return ResourceManager.GetString("C8", resourceCulture);
            }
        }
        
        internal static string C9 {
            get {
                return ResourceManager.GetString("C9", resourceCulture);
            }
        }
        
        internal static string DateFormat_DD {
            get {
                return ResourceManager.GetString("DateFormat_DD", resourceCulture);
            }
        }
        
        internal static string DateFormat_DDD {
            get {
                return ResourceManager.GetString("DateFormat_DDD", resourceCulture);
            }
        }
        
        internal static string DateFormat_DDMMYYYY {
            get {
                return ResourceManager.GetString("DateFormat_DDMMYYYY", resourceCulture);
            }
        }
        
        internal static string DateFormat_HH {
            get {
                return ResourceManager.GetString("DateFormat_HH", resourceCulture);
            }
        }
        
        internal static string DateFormat_hh1 {
            get {
                return ResourceManager.GetString("DateFormat_hh1", resourceCulture);
            }
        }
        
        internal static string DateFormat_HHmmss {
            get {
                return ResourceManager.GetString("DateFormat_HHmmss", resourceCulture);
            }
        }
        
        internal static string DateFormat_hhmmsstt {
            get {
                return ResourceManager.GetString("DateFormat_hhmmsstt", resourceCulture);
            }
        }
        
        internal static string DateFormat_MM {
            get {
                return ResourceManager.GetString("DateFormat_MM", resourceCulture);
            }
        }
        
        internal static string DateFormat_mm1 {
            get {
                return ResourceManager.GetString("DateFormat_mm1", resourceCulture);
            }
        }
        
        internal static string DateFormat_MMDDYYYY {
            get {
                return ResourceManager.GetString("DateFormat_MMDDYYYY", resourceCulture);
            }
        }
        
        internal static string DateFormat_MMM {
            get {
                return ResourceManager.GetString("DateFormat_MMM", resourceCulture);
            }
        }
        
        internal static string DateFormat_ss {
            get {
                return ResourceManager.GetString("DateFormat_ss", resourceCulture);
            }
        }
        
        internal static string DateFormat_tt {
            get {
                return ResourceManager.GetString("DateFormat_tt", resourceCulture);
            }
        }
        
        internal static string DateFormat_YY {
            get {
                return ResourceManager.GetString("DateFormat_YY", resourceCulture);
            }
        }
        
        internal static string DateFormat_YYYY {
            get {
                return ResourceManager.GetString("DateFormat_YYYY", resourceCulture);
            }
        }
        
        internal static string DateFormat_YYYYMMDD {
            get {
                return ResourceManager.GetString("DateFormat_YYYYMMDD", resourceCulture);
            }
        }
        
        internal static string Save {
            get {
                return ResourceManager.GetString("Save", resourceCulture);
            }
        }
        
        internal static string Submission_UpdatedBy {
            get {
                return ResourceManager.GetString("Submission_UpdatedBy", resourceCulture);
            }
        }
        
        internal static string Update {
            get {
                return ResourceManager.GetString("Update", resourceCulture);
            }
        }
        
        internal static string Update_Category {
            get {
                return ResourceManager.GetString("Update_Category", resourceCulture);
            }
        }
        
        internal static string When {
            get {
                return ResourceManager.GetString("When", resourceCulture);
            }
        }
    }
}
