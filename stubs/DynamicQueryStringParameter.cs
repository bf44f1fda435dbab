// Stand-in for Mono's DynamicQueryStringParameter, whose constructor throws NotImplementedException:
// one query string parameter per primary key column of the data source's table, e.g.
// /Products/Details.aspx?ProductID=1. Stubs.DynamicDataManager expands it in OnLoad.
using System.Collections.Generic;
using System.Linq;
using System.Web.DynamicData;
using System.Web.UI.WebControls;

namespace Stubs
{
    public class DynamicQueryStringParameter : Parameter, IWhereParametersProvider
    {
        public IEnumerable<Parameter> GetWhereParameters(IDynamicDataSource dataSource)
        {
            return dataSource.GetTable().PrimaryKeyColumns
                .Select(c => (Parameter)new QueryStringParameter(c.Name, c.TypeCode, c.Name));
        }
    }
}
