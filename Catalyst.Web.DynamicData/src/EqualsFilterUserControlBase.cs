using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web.DynamicData;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Base of the templates that filter the rows whose column equals one value.
    /// </summary>
    public abstract class EqualsFilterUserControlBase : FilterUserControlBase
    {
        public abstract string Value { get; set; }

        /// <summary>
        /// The type the value is converted to before it is compared.
        /// </summary>
        public abstract TypeCode ValueType { get; }

        public override IEnumerable<Parameter> GetWhereParameters(IDynamicDataSource dataSource)
        {
            yield return new EqualsExpressionParameter { Name = Column.Name, ValueType = ValueType, Value = Value };
        }

        internal override void SaveValues(NameValueCollection values)
        {
            AddValue(values, Column.Name, Value);
        }

        internal override void LoadValues(NameValueCollection values)
        {
            if (values[Column.Name] != null) {
                Value = values[Column.Name];
            }
        }
    }
}
