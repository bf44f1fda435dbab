using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web.DynamicData;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Base of the templates that filter the rows whose column lies between two values; either may
    /// be empty.
    /// </summary>
    public abstract class RangeFilterUserControlBase : FilterUserControlBase
    {
        public abstract string MinValue { get; set; }

        public abstract string MaxValue { get; set; }

        /// <summary>
        /// The type the bounds are converted to before they are compared.
        /// </summary>
        public abstract TypeCode Type { get; }

        public override IEnumerable<Parameter> GetWhereParameters(IDynamicDataSource dataSource)
        {
            yield return new RangeExpressionParameter { Name = Column.Name, ValueType = Type, MinValue = MinValue, MaxValue = MaxValue };
        }

        internal override void SaveValues(NameValueCollection values)
        {
            AddValue(values, Column.Name + ".Min", MinValue);
            AddValue(values, Column.Name + ".Max", MaxValue);
        }

        internal override void LoadValues(NameValueCollection values)
        {
            if (values[Column.Name + ".Min"] != null) {
                MinValue = values[Column.Name + ".Min"];
            }
            if (values[Column.Name + ".Max"] != null) {
                MaxValue = values[Column.Name + ".Max"];
            }
        }
    }
}
