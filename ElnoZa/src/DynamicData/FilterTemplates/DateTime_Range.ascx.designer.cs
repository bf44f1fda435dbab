namespace ElnoZa.DynamicData.FilterTemplates {
    
    
    public partial class DateTime_Range {
        
        /// <summary>
        /// cMin control.
        /// </summary>
        /// <remarks>
        /// Auto-generated field.
        /// To modify move field declaration from designer file to code-behind file.
        /// </remarks>
        protected global::System.Web.UI.WebControls.Calendar cMin;
        
        /// <summary>
        /// cMax control.
        /// </summary>
        /// <remarks>
        /// Auto-generated field.
        /// To modify move field declaration from designer file to code-behind file.
        /// </remarks>
        protected global::System.Web.UI.WebControls.Calendar cMax;
    }
}
