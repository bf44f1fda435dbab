// Stand-in for Mono's DynamicField, whose cells stay empty (its DynamicControl builds no field template
// once it is given the column) and whose ExtractValuesFromCell throws NotImplementedException. This
// field puts the column's field template into the cell itself, under an ID of its own so that the
// cell's controls are named alike when a postback rebuilds them. Stubs.DynamicDataManager generates it.
using System;
using System.Collections.Specialized;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Stubs
{
    public class DynamicField : System.Web.DynamicData.DynamicField
    {
        public override void InitializeCell(DataControlFieldCell cell, DataControlCellType cellType, DataControlRowState rowState, int rowIndex)
        {
            if (cellType != DataControlCellType.DataCell)
            {
                base.InitializeCell(cell, cellType, rowState, rowIndex);
                return;
            }
            var mode = (rowState & DataControlRowState.Edit) != 0 ? DataBoundControlMode.Edit
                : (rowState & DataControlRowState.Insert) != 0 ? DataBoundControlMode.Insert : DataBoundControlMode.ReadOnly;
            MetaColumn column = Control.FindMetaTable().GetColumn(DataField);
            IFieldTemplate fieldTemplate = column.Model.FieldTemplateFactory.CreateFieldTemplate(column, mode, UIHint);
            if (fieldTemplate != null)
            {
                fieldTemplate.SetHost(new Host { Column = column, Mode = mode });
                ((Control)fieldTemplate).ID = "__" + DataField;
                cell.Controls.Add((Control)fieldTemplate);
            }
        }

        public override void ExtractValuesFromCell(IOrderedDictionary dictionary, DataControlFieldCell cell, DataControlRowState rowState, bool includeReadOnly)
        {
            foreach (Control control in cell.Controls)
            {
                var fieldTemplate = control as IBindableControl;
                if (fieldTemplate != null)
                {
                    fieldTemplate.ExtractValues(dictionary);
                }
            }
        }

        private class Host : IFieldTemplateHost
        {
            public MetaColumn Column { get; set; }

            public IFieldFormattingOptions FormattingOptions
            {
                get { return Column; }
            }

            public DataBoundControlMode Mode { get; set; }

            public string ValidationGroup
            {
                get { return String.Empty; }
            }
        }
    }
}
