/*
 * Adds a smart-tag action that replaces a plain LinqDataSource, bound to the designed control
 * through DataSourceID, with a DynamicLinqDataSource. The action is listed only when that ID
 * resolves on the root Page to a control whose exact type is LinqDataSource. Invoking it runs a
 * transacted change. The change copies the old control's writable properties to a new one and
 * inserts the new one after the old. It then removes the old control and gives the new one the
 * original ID, so the binding keeps working.
 */
using System;
using System.Web.UI;
using System.Web.UI.Design.WebControls;
using EnvDTE;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.Web.UI.Design;
using System.Linq;
using System.Web.UI.WebControls;
using System.Reflection;
using Control = System.Web.UI.Control;

namespace Catalyst.Web.DynamicData.Design
{
    public class UpgradeDataSourceDesignerActionList : DesignerActionList
    {
        private ProjectItem _page;
        private DataBoundControlDesigner _dataBoundControlDesigner;
        private WebFormsRootDesigner _formDesigner;
        private IDesignerHost _designerHost;

        public UpgradeDataSourceDesignerActionList(IComponent component, DataBoundControlDesigner dataBoundControlDesigner) :
                                                                                                               base(component)
        {
            _page = GetService(typeof(ProjectItem)) as ProjectItem;
            _dataBoundControlDesigner = dataBoundControlDesigner;
            GetFormsRootDesigner(component);
        }

        private void GetFormsRootDesigner(IComponent component)
        {
            // The host's root component is the page or user control being designed, and its
            // WebFormsRootDesigner adds and removes controls in the markup. If there is no host or
            // no root, _formDesigner stays null.
            _designerHost = (IDesignerHost)component.Site.GetService(typeof(IDesignerHost));
            if (_designerHost != null)
            {
                var root = _designerHost.RootComponent;
                if (root != null)
                {
                    _formDesigner = _designerHost.GetDesigner(root) as WebFormsRootDesigner;
                }
            }
        }

        public override DesignerActionItemCollection GetSortedActionItems()
        {
            var items = new DesignerActionItemCollection();

            if (CanUpgradeDataSource)
            {
                // The name "UpgradeDataSource" must match the public method below, because the
                // action item calls that method by name.
                items.Add(new DesignerActionMethodItem(this,
                                                       "UpgradeDataSource",
                                                       "Upgrade DataSource",
                                                       "Data Sources",
                                                       "Upgrades the DataSource to a DynamicDataSource which allows complex filtering.",
                                                       false));
            }

            return items;
        }

        private bool CanUpgradeDataSource
        {
            get
            {
                if (string.IsNullOrEmpty(_dataBoundControlDesigner.DataSourceID))
                {
                    return false;
                }

                var dataSource = GetDataSource(_dataBoundControlDesigner.DataSourceID);

                // The type comparison is exact: a class derived from LinqDataSource, or any other
                // data source, does not qualify.
                if (dataSource != null && dataSource.GetType() == typeof(LinqDataSource))
                {
                    return true;
                }

                return false;
            }
        }

        private Control GetDataSource(string dataSourceId)
        {
            // Controls are looked up only when the root is a Page. For any other root, null is
            // returned and the upgrade is not offered.
            var page = _formDesigner.Component as Page;

            if (page != null)
            {
                return page.FindControl(dataSourceId);
            }

            return null;
        }

        public void UpgradeDataSource()
        {
            // The check is repeated here, so a call made when the source no longer qualifies does
            // nothing.
            if (CanUpgradeDataSource)
            {
                // The callback's boolean result decides the transaction: false, which is returned
                // after an exception, cancels the whole change.
                ControlDesigner.InvokeTransactedChange(Component, UpdateDataSourceCallback, null, "Upgrade Datasource");
            }
        }

        private bool UpdateDataSourceCallback(object context)
        {
            try
            {
                string dataSourceId = _dataBoundControlDesigner.DataSourceID;
                Control oldDataSource = GetDataSource(dataSourceId);

                if (oldDataSource.GetType() == typeof(LinqDataSource))
                {
                    var dynamicDataSource = new DynamicLinqDataSource();
                    CopyProperties(oldDataSource, dynamicDataSource);
                    // CopyProperties also copied the original ID, so a temporary one is set to
                    // keep two controls with the same ID out of the document.
                    dynamicDataSource.ID = "newDataSource";

                    _formDesigner.AddControlToDocument(dynamicDataSource, oldDataSource, ControlLocation.After);
                    PropertyDescriptor propDesc = TypeDescriptor.GetProperties(oldDataSource)["ID"];

                    if (propDesc != null)
                    {
                        // The old control is renamed before it is removed, so the original ID is
                        // free when it is given to the new control afterwards.
                        propDesc.SetValue(oldDataSource, "oldDataSource");
                    }

                    _formDesigner.RemoveControlFromDocument(oldDataSource);

                    propDesc = TypeDescriptor.GetProperties(dynamicDataSource)["ID"];

                    if (propDesc != null)
                    {
                        propDesc.SetValue(dynamicDataSource, dataSourceId);
                    }
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
                return false;
            }

            return true;
        }

        public void CopyProperties(Control source, Control destination)
        {
            // Each PropertyInfo comes from the source type and is applied to destination.
            // Properties marked DesignerSerializationVisibility.Hidden are skipped. Any property
            // whose read or write throws is ignored by the empty catch, so the rest are still
            // copied.
            foreach (PropertyInfo prop in source.GetType().GetProperties())
            {
                if (prop.CanWrite)
                {
                    try
                    {
                       var desSerializationProperty =
                            (DesignerSerializationVisibilityAttribute) prop.GetCustomAttributes(typeof(DesignerSerializationVisibilityAttribute), true).FirstOrDefault();

                        if (desSerializationProperty == null ||
                            desSerializationProperty.Visibility != DesignerSerializationVisibility.Hidden)
                        {
                            prop.SetValue(destination, prop.GetValue(source, null), null);
                        }
                    }
                    catch {}
                }
            }
        }
    }
}
