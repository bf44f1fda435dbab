using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// The view of DynamicLinqDataSource: selects, updates, inserts and deletes through the
    /// DataContext named by ContextTypeName and its table property named by TableName.
    /// </summary>
    internal class DynamicLinqDataSourceView : LinqDataSourceView
    {
        private readonly DynamicLinqDataSource _owner;
        private readonly IDynamicQueryable _queryable = new DynamicQueryable();

        public DynamicLinqDataSourceView(DynamicLinqDataSource owner, string name, HttpContext context)
            : base(owner, name, context)
        {
            _owner = owner;
        }

        /// <summary>
        /// Applies the where parameters of the filters whose text is valid, Where with the
        /// WhereParameters values (@Name in the string), the sort expression (else OrderBy) and the
        /// page; counts the rows before paging when asked to.
        /// </summary>
        protected override IEnumerable ExecuteSelect(DataSourceSelectArguments arguments)
        {
            var whereValues = new Dictionary<string, object>();
            foreach (DictionaryEntry entry in WhereParameters.GetValues(HttpContext.Current, _owner)) {
                whereValues[(string)entry.Key] = entry.Value;
            }
            var selecting = new LinqDataSourceSelectEventArgs(arguments, whereValues, new OrderedDictionary(), new Dictionary<string, object>(),
                                                              new Dictionary<string, object>(), new Dictionary<string, object>());
            OnSelecting(selecting);
            arguments = selecting.Arguments;

            IQueryable query = (IQueryable)GetTable(CreateContext(ContextType));

            var parameters = new List<IDynamicExpressionParameter>();
            foreach (FilterUserControlBase filter in _owner.Filters.Where(filter => filter.IsValid)) {
                foreach (Parameter parameter in filter.GetWhereParameters(_owner)) {
                    parameters.Add((IDynamicExpressionParameter)parameter);
                }
            }
            query = _queryable.Where(query, parameters);
            if (AutoGenerateWhereClause) {
                // As LinqDataSource does: the rows whose property equals each where parameter that has a value.
                query = _queryable.Where(query, whereValues.Where(value => value.Value != null)
                    .Select(value => EqualsParameter(value.Key, query.ElementType.GetProperty(value.Key).PropertyType, value.Value)).ToList());
            }
            else if (!String.IsNullOrEmpty(Where)) {
                // Dynamic LINQ takes a dictionary's keys as named values, written as in the string.
                query = _queryable.Where(query, Where, whereValues.ToDictionary(value => "@" + value.Key, value => value.Value));
            }

            string ordering = String.IsNullOrEmpty(arguments.SortExpression) ? OrderBy : arguments.SortExpression;
            if (!String.IsNullOrEmpty(ordering)) {
                query = _queryable.OrderBy(query, ordering);
            }

            if (arguments.RetrieveTotalRowCount) {
                arguments.TotalRowCount = _queryable.Count(query);
            }
            if (arguments.MaximumRows > 0) {
                query = _queryable.Take(_queryable.Skip(query, arguments.StartRowIndex), arguments.MaximumRows);
            }

            var result = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(query.ElementType));
            foreach (object row in query) {
                result.Add(row);
            }
            OnSelected(new LinqDataSourceStatusEventArgs(result, arguments.TotalRowCount));
            return result;
        }

        protected override int ExecuteUpdate(IDictionary keys, IDictionary values, IDictionary oldValues)
        {
            return Submit(DynamicDataSourceOperation.Update, (context, table) => SetValues(FindRow(context, table, keys, oldValues), values));
        }

        protected override int ExecuteInsert(IDictionary values)
        {
            return Submit(DynamicDataSourceOperation.Insert, (context, table) => {
                object row = Activator.CreateInstance(table.ElementType);
                SetValues(row, values);
                table.InsertOnSubmit(row);
            });
        }

        protected override int ExecuteDelete(IDictionary keys, IDictionary oldValues)
        {
            return Submit(DynamicDataSourceOperation.Delete, (context, table) => table.DeleteOnSubmit(FindRow(context, table, keys, oldValues)));
        }

        /// <summary>
        /// Makes the change on a new context and submits it. A failure goes to the Exception event
        /// (DynamicValidator) and on to the data-bound control as the operation's exception.
        /// </summary>
        private int Submit(DynamicDataSourceOperation operation, Action<DataContext, ITable> change)
        {
            var context = (DataContext)CreateContext(ContextType);
            try {
                change(context, GetTable(context));
                context.SubmitChanges();
            }
            catch (Exception e) {
                OnException(new DynamicValidatorEventArgs(e, operation));
                throw;
            }
            return 1;
        }

        private ITable GetTable(object context)
        {
            return (ITable)((PropertyInfo)GetTableMemberInfo(context.GetType())).GetValue(context, null);
        }

        /// <summary>
        /// Finds the row by its identity members, taking each value from keys, else from oldValues.
        /// </summary>
        private object FindRow(DataContext context, ITable table, IDictionary keys, IDictionary oldValues)
        {
            var parameters = new List<IDynamicExpressionParameter>();
            foreach (MetaDataMember member in context.Mapping.GetMetaType(table.ElementType).IdentityMembers) {
                object value = keys.Contains(member.Name) ? keys[member.Name] : oldValues[member.Name];
                parameters.Add(EqualsParameter(member.Name, member.Type, value));
            }
            return _queryable.Where(table, parameters).Cast<object>().Single();
        }

        private static IDynamicExpressionParameter EqualsParameter(string name, Type type, object value)
        {
            return new EqualsExpressionParameter {
                Name = name, ValueType = Type.GetTypeCode(Nullable.GetUnderlyingType(type) ?? type), Value = Convert.ToString(value, CultureInfo.CurrentCulture)
            };
        }

        /// <summary>
        /// Sets each value on the property of its name, converted to the property's type; empty text
        /// becomes null for a nullable property.
        /// </summary>
        private static void SetValues(object row, IDictionary values)
        {
            foreach (DictionaryEntry entry in values) {
                PropertyInfo property = row.GetType().GetProperty((string)entry.Key);
                object value = entry.Value;
                if (value != null && !property.PropertyType.IsInstanceOfType(value)) {
                    value = TypeDescriptor.GetConverter(property.PropertyType).ConvertFrom(null, CultureInfo.CurrentCulture, value);
                }
                property.SetValue(row, value, null);
            }
        }
    }
}
