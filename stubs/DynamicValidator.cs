// Stand-in for Mono's DynamicValidator on a data control (ControlToValidate="DetailsView1"): Mono's
// ControlPropertiesValid throws for a control that has no ValidationProperty, and a failed update or
// insert is never shown (Mono's ValidateException does nothing, and Mono's DetailsView does not keep
// the page when a validator fails after the data source's exception, as .NET's does). This validator
// shows an exception that the page's own handlers left unhandled and keeps the user's values. It
// validates on the server only: Mono's client script calls every validator's evaluation function, and
// this one has none.
using System;
using System.Web;
using System.Web.UI.WebControls;

namespace Stubs
{
    public class DynamicValidator : System.Web.DynamicData.DynamicValidator
    {
        public DynamicValidator()
        {
            EnableClientScript = false;
        }

        protected override bool ControlPropertiesValid()
        {
            return Column != null ? base.ControlPropertiesValid() : NamingContainer.FindControl(ControlToValidate) is DataBoundControl;
        }

        // In Load, as a template (an UpdatePanel's) may add the data control after this validator's Init.
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            var detailsView = NamingContainer.FindControl(ControlToValidate) as DetailsView;
            if (detailsView != null)
            {
                detailsView.ItemUpdated += (sender, args) => { if (Show(args.Exception, args.ExceptionHandled)) args.KeepInEditMode = args.ExceptionHandled = true; };
                detailsView.ItemInserted += (sender, args) => { if (Show(args.Exception, args.ExceptionHandled)) args.KeepInInsertMode = args.ExceptionHandled = true; };
            }
        }

        private bool Show(Exception exception, bool handled)
        {
            if (exception == null || handled)
            {
                return false;
            }
            ErrorMessage = HttpUtility.HtmlEncode(exception.Message);
            IsValid = false;
            return true;
        }
    }
}
