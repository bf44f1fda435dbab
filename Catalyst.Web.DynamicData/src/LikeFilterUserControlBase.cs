/*
 * Turns a text filter template's Value and Like into one where parameter named after the column,
 * and saves or restores Value under the column's name.
 */
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web.DynamicData;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Base of the templates that filter the rows whose text column matches a part of text.
    /// </summary>
    public abstract class LikeFilterUserControlBase : FilterUserControlBase
    {
        public abstract string Value { get; set; }

        public abstract LikeExpressionParameter.LikeType Like { get; set; }

        public override IEnumerable<Parameter> GetWhereParameters(IDynamicDataSource dataSource)
        {
            // An empty Value makes this parameter's expression null, so no filter applies.
            yield return new LikeExpressionParameter { Name = Column.Name, Like = Like, Value = Value };
        }

        internal override void SaveValues(NameValueCollection values)
        {
            AddValue(values, Column.Name, Value);
        }

        internal override void LoadValues(NameValueCollection values)
        {
            // Without an entry for the column, Value keeps what it had.
            if (values[Column.Name] != null) {
                Value = values[Column.Name];
            }
        }
    }
}
