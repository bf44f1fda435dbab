// Stand-in for Mono's LINQ to SQL model provider of ASP.NET Dynamic Data, which fills only each
// column's Name and Nullable (no ColumnType, keys or relationship columns) and names tables after the
// database table. This provider reads the same LINQ to SQL mapping through the public
// DataModelProvider API, and sets MetaForeignKeyColumn.ParentTable and ForeignKeyNames, which Mono
// never sets, and MetaColumn.TypeCode, which Mono makes Object for every type but the numbers and
// strings (DateTime and Boolean among them).
// On .NET the application would call model.RegisterContext(contextType, configuration) instead.
using System;
using System.Collections.ObjectModel;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Linq;
using System.Reflection;
using System.Web.DynamicData;
using System.Web.DynamicData.ModelProviders;

namespace Stubs
{
    /// <summary>
    /// Registers a LINQ to SQL context with a Dynamic Data model through a provider built from the
    /// context's mapping attributes. It then uses reflection to fill in each column's TypeCode and,
    /// for foreign key columns, ParentTable and ForeignKeyNames from the provider's association.
    /// The provider makes one table per public property of type Table&lt;T&gt;, named after that
    /// property, with one column per persistent data member of the row type. Associations are
    /// linked only after every table exists, because each looks up its target table by entity type
    /// and the column on the other side whose keys match. A column is a foreign key component when
    /// a foreign key association of its own table uses it as a key.
    /// </summary>
    public static class DynamicDataModel
    {
        public static void RegisterContext(System.Web.DynamicData.MetaModel model, Type contextType, ContextConfiguration configuration)
        {
            model.RegisterContext(new LinqToSqlDataModelProvider(contextType), configuration);
            var parentTable = typeof(MetaForeignKeyColumn).GetProperty("ParentTable");
            var foreignKeyNames = typeof(MetaForeignKeyColumn).GetProperty("ForeignKeyNames");
            var typeCode = typeof(MetaColumn).GetProperty("TypeCode");
            foreach (var table in model.Tables)
            {
                foreach (var column in table.Columns)
                {
                    typeCode.SetValue(column, Type.GetTypeCode(column.ColumnType), null);
                }
                foreach (var column in table.Columns.OfType<MetaForeignKeyColumn>())
                {
                    parentTable.SetValue(column, model.GetTable(column.Provider.Association.ToTable.Name, contextType), null);
                    foreignKeyNames.SetValue(column, column.Provider.Association.ForeignKeyNames, null);
                }
            }
        }
    }

    public class LinqToSqlDataModelProvider : DataModelProvider
    {
        private readonly ReadOnlyCollection<TableProvider> _tables;

        public LinqToSqlDataModelProvider(Type contextType)
        {
            ContextType = contextType;
            var mapping = new AttributeMappingSource().GetModel(contextType);
            var tables = contextType.GetProperties()
                .Where(p => p.PropertyType.IsGenericType && p.PropertyType.GetGenericTypeDefinition() == typeof(Table<>))
                .Select(p => new Table(this, p, mapping.GetMetaType(p.PropertyType.GetGenericArguments()[0])))
                .ToList();
            _tables = new ReadOnlyCollection<TableProvider>(tables.Cast<TableProvider>().ToList());
            foreach (var table in tables)
            {
                table.LinkAssociations(tables);
            }
        }

        public override ReadOnlyCollection<TableProvider> Tables
        {
            get { return _tables; }
        }

        public override object CreateContext()
        {
            return Activator.CreateInstance(ContextType);
        }

        private class Table : TableProvider
        {
            private readonly PropertyInfo _property;
            private readonly ReadOnlyCollection<ColumnProvider> _columns;

            public Table(DataModelProvider model, PropertyInfo property, MetaType rowType) : base(model)
            {
                _property = property;
                Name = property.Name;
                EntityType = rowType.Type;
                RowType = rowType;
                _columns = new ReadOnlyCollection<ColumnProvider>(
                    rowType.PersistentDataMembers.Select(m => (ColumnProvider)new Column(this, m)).ToList());
            }

            public MetaType RowType { get; private set; }

            public override ReadOnlyCollection<ColumnProvider> Columns
            {
                get { return _columns; }
            }

            public override IQueryable GetQuery(object context)
            {
                return (IQueryable)_property.GetValue(context, null);
            }

            public void LinkAssociations(System.Collections.Generic.List<Table> tables)
            {
                foreach (Column column in _columns.Where(c => ((Column)c).Member.IsAssociation))
                {
                    var association = column.Member.Association;
                    var toTable = tables.First(t => t.EntityType == association.OtherType.Type);
                    var toColumn = toTable.Columns.Cast<Column>().FirstOrDefault(c => c.Member.IsAssociation &&
                        c.Member.Association.OtherType.Type == EntityType &&
                        c.Member.Association.ThisKey.SequenceEqual(association.OtherKey));
                    column.Link(association, toTable, toColumn);
                }
                foreach (Column column in _columns)
                {
                    column.MarkForeignKeyComponent(_columns.Cast<Column>());
                }
            }
        }

        private class Column : ColumnProvider
        {
            public Column(TableProvider table, MetaDataMember member) : base(table)
            {
                Member = member;
                Name = member.Name;
                // Nullable columns report their underlying type, so that MetaColumn.TypeCode is the
                // value's type code rather than Object.
                ColumnType = System.Nullable.GetUnderlyingType(member.Type) ?? member.Type;
                // An association is nullable when its foreign key is.
                Nullable = member.IsAssociation ? member.Association.IsNullable : member.CanBeNull;
                IsPrimaryKey = member.IsPrimaryKey;
                IsGenerated = member.IsDbGenerated;
                IsSortable = !member.IsAssociation && member.Type != typeof(Binary);
                EntityTypeProperty = member.Member as PropertyInfo;
                MaxLength = ParseMaxLength(member.DbType);
            }

            public MetaDataMember Member { get; private set; }

            public void Link(MetaAssociation association, TableProvider toTable, ColumnProvider toColumn)
            {
                Association = new Association(this, association, toTable, toColumn);
            }

            public void MarkForeignKeyComponent(System.Collections.Generic.IEnumerable<Column> columns)
            {
                IsForeignKeyComponent = columns.Any(c => c.Member.IsAssociation && c.Member.Association.IsForeignKey &&
                    c.Member.Association.ThisKey.Contains(Member));
            }

            private static int ParseMaxLength(string dbType)
            {
                if (dbType == null) return 0;
                int open = dbType.IndexOf('('), close = dbType.IndexOf(')');
                int length;
                return open > 0 && close > open && int.TryParse(dbType.Substring(open + 1, close - open - 1), out length) ? length : 0;
            }
        }

        private class Association : AssociationProvider
        {
            public Association(ColumnProvider from, MetaAssociation association, TableProvider toTable, ColumnProvider toColumn)
            {
                FromColumn = from;
                ToTable = toTable;
                ToColumn = toColumn;
                Direction = association.IsMany ? AssociationDirection.OneToMany
                    : association.IsForeignKey ? AssociationDirection.ManyToOne : AssociationDirection.OneToOne;
                ForeignKeyNames = new ReadOnlyCollection<string>(association.ThisKey.Select(k => k.Name).ToList());
                IsPrimaryKeyInThisTable = association.ThisKeyIsPrimaryKey;
            }
        }
    }
}
