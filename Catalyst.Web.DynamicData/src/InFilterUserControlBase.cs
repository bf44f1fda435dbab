using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web.DynamicData;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Base of the templates that filter the rows whose column equals one of several values.
    /// </summary>
    public abstract class InFilterUserControlBase : FilterUserControlBase
    {
        /// <summary>
        /// The values, comma-separated; a trailing comma is allowed.
        /// </summary>
        public abstract string ValueList { get; set; }

        public abstract TypeCode ValueType { get; }

        public override IEnumerable<Parameter> GetWhereParameters(IDynamicDataSource dataSource)
        {
            yield return new InExpressionParameter { Name = Column.Name, ValueType = ValueType, ValueList = ValueList };
        }

        internal override void SaveValues(NameValueCollection values)
        {
            AddValue(values, Column.Name, ValueList);
        }

        internal override void LoadValues(NameValueCollection values)
        {
            if (values[Column.Name] != null) {
                ValueList = values[Column.Name];
            }
        }
    }
}
