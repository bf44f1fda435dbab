// Stand-in for the parts of Mono's DynamicDataManager.RegisterControl and OnLoad that fail here
// (the page templates declare this manager in place of Mono's; the calls to RegisterControl stay):
// - Mono's GetTable does not fall back to the request's table, so a page template's data source
//   gets the table's context and entity set here first, as .NET's RegisterControl does;
// - RegisterControl gives GridView and DetailsView Mono's DynamicFields, whose cells stay empty,
//   and no DataKeyNames: after registration they get Stubs.DynamicField and the primary key names;
// - Mono's ExpandDynamicWhereParameters does nothing: OnLoad expands Stubs.DynamicQueryStringParameter.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Stubs
{
    public class DynamicDataManager : System.Web.DynamicData.DynamicDataManager
    {
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            MetaTable table = DynamicDataRouteHandler.GetRequestMetaTable(Context);
            foreach (IDynamicDataSource dataSource in Descendants(Page).OfType<IDynamicDataSource>())
            {
                if (table != null && String.IsNullOrEmpty(dataSource.EntitySetName))
                {
                    dataSource.ContextType = table.DataContextType;
                    dataSource.EntitySetName = table.DataContextPropertyName;
                }
            }
            // The page registers its controls in its own Init, which follows this one.
            Page.InitComplete += delegate
            {
                foreach (DataBoundControl control in Descendants(Page).OfType<DataBoundControl>())
                {
                    var gridView = control as GridView;
                    var detailsView = control as DetailsView;
                    IAutoFieldGenerator generator = gridView != null ? gridView.ColumnsGenerator : detailsView != null ? detailsView.RowsGenerator : null;
                    if (generator == null || generator.GetType().DeclaringType != typeof(System.Web.DynamicData.DynamicDataManager))
                    {
                        continue;
                    }
                    MetaTable controlTable = ((IDynamicDataSource)control.DataSourceObject).GetTable();
                    string[] keyNames = controlTable.PrimaryKeyColumns.Select(c => c.Name).ToArray();
                    if (gridView != null)
                    {
                        gridView.ColumnsGenerator = new FieldGenerator(controlTable);
                        if (gridView.DataKeyNames.Length == 0) gridView.DataKeyNames = keyNames;
                    }
                    else
                    {
                        detailsView.RowsGenerator = new FieldGenerator(controlTable);
                        if (detailsView.DataKeyNames.Length == 0) detailsView.DataKeyNames = keyNames;
                    }
                }
            };
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            foreach (IDynamicDataSource dataSource in Descendants(Page).OfType<IDynamicDataSource>())
            {
                foreach (var provider in dataSource.WhereParameters.OfType<IWhereParametersProvider>().ToList())
                {
                    int index = dataSource.WhereParameters.IndexOf((Parameter)provider);
                    dataSource.WhereParameters.RemoveAt(index);
                    foreach (Parameter parameter in provider.GetWhereParameters(dataSource))
                    {
                        dataSource.WhereParameters.Insert(index++, parameter);
                    }
                }
            }
        }

        // Not into data-bound controls: reading their Controls creates their child controls, too early
        // before their view state is loaded.
        private static IEnumerable<Control> Descendants(Control control)
        {
            foreach (Control child in control.Controls)
            {
                yield return child;
                if (child is DataBoundControl)
                {
                    continue;
                }
                foreach (Control descendant in Descendants(child))
                {
                    yield return descendant;
                }
            }
        }

        // Fields in .NET's order: a GridView's command field and declared columns before the table's
        // columns, a DetailsView's declared fields and command field after them (Mono's controls show
        // only the generated fields once a generator is set). Foreign key components are left out,
        // as .NET's scaffolding does.
        private class FieldGenerator : IAutoFieldGenerator
        {
            private readonly MetaTable _table;

            public FieldGenerator(MetaTable table)
            {
                _table = table;
            }

            public ICollection GenerateFields(Control control)
            {
                var fields = new List<DataControlField>();
                var gridView = control as GridView;
                if (gridView != null)
                {
                    if (gridView.AutoGenerateEditButton || gridView.AutoGenerateDeleteButton || gridView.AutoGenerateSelectButton)
                    {
                        fields.Add(new CommandField { ShowEditButton = gridView.AutoGenerateEditButton, ShowDeleteButton = gridView.AutoGenerateDeleteButton, ShowSelectButton = gridView.AutoGenerateSelectButton });
                    }
                    fields.AddRange(gridView.Columns.Cast<DataControlField>());
                }
                fields.AddRange(_table.Columns.Where(c => c.Scaffold && !c.IsForeignKeyComponent).Select(c => (DataControlField)new DynamicField { DataField = c.Name }));
                var detailsView = control as DetailsView;
                if (detailsView != null)
                {
                    fields.AddRange(detailsView.Fields.Cast<DataControlField>());
                    if (detailsView.AutoGenerateEditButton || detailsView.AutoGenerateDeleteButton || detailsView.AutoGenerateInsertButton)
                    {
                        fields.Add(new CommandField { ShowEditButton = detailsView.AutoGenerateEditButton, ShowDeleteButton = detailsView.AutoGenerateDeleteButton, ShowInsertButton = detailsView.AutoGenerateInsertButton });
                    }
                }
                return fields;
            }
        }
    }
}
