using System;
using System.ComponentModel;
using System.Linq;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;
using Catalyst.ComponentModel.DataAnnotations;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Repeats ItemTemplate, which holds a DynamicFilterControl, once for each column of the data
    /// source's table that carries FilterAttribute, between HeaderTemplate and FooterTemplate. Each
    /// item's DataItem is its MetaColumn.
    /// </summary>
    [Designer("Catalyst.Web.DynamicData.Design.DynamicFilterRepeaterDesigner, Catalyst.Web.DynamicData.Design")]
    [ParseChildren(true)]
    [PersistChildren(false)]
    public class DynamicFilterRepeater : DataBoundControl, INamingContainer
    {
        [Browsable(false)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateContainer(typeof(RepeaterItem))]
        public ITemplate HeaderTemplate { get; set; }

        [Browsable(false)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateContainer(typeof(RepeaterItem))]
        public ITemplate ItemTemplate { get; set; }

        [Browsable(false)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateContainer(typeof(RepeaterItem))]
        public ITemplate FooterTemplate { get; set; }

        protected override HtmlTextWriterTag TagKey
        {
            get { return HtmlTextWriterTag.Div; }
        }

        /// <summary>
        /// Builds the items on every request, before view state and postback values load.
        /// </summary>
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);

            MetaTable table = ((IDynamicDataSource)GetDataSource()).GetTable();
            AddItem(HeaderTemplate, new RepeaterItem(-1, ListItemType.Header));
            int index = 0;
            foreach (MetaColumn column in table.Columns.Where(c => c.Attributes.OfType<FilterAttribute>().Any())) {
                var item = new RepeaterItem(index++, ListItemType.Item) { DataItem = column };
                ItemTemplate.InstantiateIn(item);
                DynamicFilterControl.FindAll(item).First().DataField = column.Name;
                Controls.Add(item);
            }
            AddItem(FooterTemplate, new RepeaterItem(-1, ListItemType.Footer));
        }

        private void AddItem(ITemplate template, RepeaterItem item)
        {
            if (template != null) {
                template.InstantiateIn(item);
                Controls.Add(item);
            }
        }

        /// <summary>
        /// Binds the items to their columns instead of selecting rows.
        /// </summary>
        protected override void PerformSelect()
        {
            RequiresDataBinding = false;
            foreach (Control item in Controls) {
                item.DataBind();
            }
            MarkAsDataBound();
            OnDataBound(EventArgs.Empty);
        }
    }
}
